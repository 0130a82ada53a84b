' Pairs a trustee with a user or group. The interface properties are XmlIgnore'd, so XML
' serialization goes through XMLBackendTrustee, XMLUser and XMLGroup, which expose the same fields
' as concrete types. The flag m_bIsUser picks which of XMLUser and XMLGroup carries the real
' object. Setting UserOrGroup refreshes the flag from the value's type, while the IsUser setter
' writes the flag directly for deserialization.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' The BackendSecurity class contains utility methods to support parsing CHACs for user, group and trustees 
''' </summary>
''' <remarks>
''' Document Security CHACs aree stored with strings in LiquidOffice.  This class acts as a wrapper for the more complex
''' structures in LiquidOffice.
''' </remarks>
Public Class BackendSecurity
    Implements ConnectorInterface.IBackendSecurity

#Region "Private Member objects"
    Private m_oTrustee As ConnectorInterface.IBackendTrustee
    Private m_oUserOrGroup As ConnectorInterface.IBackendUserGroup
    Private m_bIsUser As Boolean
#End Region

#Region "Constructors"
    Public Sub New()

    End Sub

#End Region


#Region "Public Methods"
    ''' <summary>
    ''' The getter ignores m_bIsUser and checks the current object's type, so Nothing or a group
    ''' gives False even after IsUser was set to True.
    ''' </summary>
    Public Property IsUser() As Boolean Implements IBackendSecurity.IsUser
        Get
            If TypeOf UserOrGroup Is IBackendUser Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            m_bIsUser = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Trustee() As IBackendTrustee Implements IBackendSecurity.Trustee
        Get
            ' Lazily creates a BackendTrustee, so Trustee never returns Nothing.
            If m_oTrustee Is Nothing Then
                m_oTrustee = New BackendTrustee()
            End If
            Return m_oTrustee
        End Get
        Set(ByVal value As IBackendTrustee)
            m_oTrustee = value
        End Set
    End Property

    <XmlElement("Trustee")> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Property XMLBackendTrustee() As BackendTrustee
        Get
            ' Returns the field without lazy creation, so this may be Nothing. DirectCast throws
            ' if the trustee is another implementation of the interface.
            Return DirectCast(m_oTrustee, BackendTrustee)
        End Get
        Set(ByVal value As BackendTrustee)
            m_oTrustee = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property UserOrGroup() As IBackendUserGroup Implements IBackendSecurity.UserOrGroup
        Get
            Return m_oUserOrGroup
        End Get
        Set(ByVal value As IBackendUserGroup)
            m_oUserOrGroup = value
            ' Reads IsUser after the store, so the flag follows the type of the object just
            ' assigned.
            m_bIsUser = IsUser
        End Set
    End Property

    <XmlElement("BackendUser")> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Property XMLUser() As BackendUser
        Get
            ' When the flag is False, this returns a fresh empty user instead of Nothing, so a
            ' placeholder element is still written.
            If m_bIsUser Then
                Return DirectCast(m_oUserOrGroup, BackendUser)
            Else
                Return New BackendUser()
            End If
        End Get
        Set(ByVal value As BackendUser)
            ' The value is dropped unless the flag is already True, so IsUser must be set before
            ' this during deserialization.
            If m_bIsUser Then
                m_oUserOrGroup = value
            End If
        End Set
    End Property


    <XmlElement("BackendGroup")> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Property XMLGroup() As BackendGroup
        Get
            If Not m_bIsUser Then
                Return DirectCast(m_oUserOrGroup, BackendGroup)
            Else
                Return New BackendGroup()
            End If
        End Get
        Set(ByVal value As BackendGroup)
            ' Same rule as XMLUser, inverted: a group is stored only while the flag is False.
            If Not m_bIsUser Then
                m_oUserOrGroup = value
            End If
        End Set
    End Property

    ReadOnly Property DisplayName As String Implements IBackendSecurity.DisplayName
        Get
            ' Gives an empty string, not Nothing, when no user or group is set.
            If UserOrGroup Is Nothing Then
                Return String.Empty
            Else
                Return UserOrGroup.Name
            End If
        End Get
    End Property

#End Region
End Class
