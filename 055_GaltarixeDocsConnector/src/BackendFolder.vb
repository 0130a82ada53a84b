' Holds the profile data for one folder: a document number and name, a version id, a profile name,
' retention days, a public flag, a create-new flag, a list of extended properties and a list of
' trustees. The two-argument constructor fills DocNumber and Name together. Every property only
' stores and returns its value, with no checks or derived results, so callers alone decide which
' combinations are valid.
Imports System.Collections.Generic
Imports Galtarix.eDocs.ConnectorInterface
Imports System.ComponentModel

Public Class BackendFolder
    Implements IBackendFolder

#Region "Private Member objects"
    Private m_strProfileName As String
    Private m_bIsPublic As Boolean
    Private m_bIsCreateNewFolder As Boolean
    ''' <summary>
    ''' ReadOnly and created with the object, so this list is never Nothing and can't be replaced;
    ''' callers change it by adding or removing items in place.
    ''' </summary>
    Private ReadOnly m_oPropeties As New List(Of IBackendProperty)
    ''' <summary>
    ''' Created empty, but the Trustees setter replaces the whole list, so after an assignment it
    ''' holds whatever was passed, including Nothing.
    ''' </summary>
    Private m_oTrustees As New List(Of IBackendSecurity)
    Private m_iRetentionDays As Int32

#End Region

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Argument order is name first, then system id, and the system id is stored as DocNumber.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal strSystemId As String)
        DocNumber = strSystemId
        Name = strName
    End Sub

#Region "Public Properties"
    Public Property DocNumber As String Implements IBackendProfile.DocNumber
    Public Property VersionId As String Implements IBackendProfile.VersionId
    Public Property Name As String Implements IBackendProfile.Name

    Public Property ProfileName() As String Implements IBackendFolder.ProfileName
        Get
            Return m_strProfileName
        End Get

        Set(ByVal value As String)
            m_strProfileName = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes only hide RetentionDays from IntelliSense and designers; it stays public
    ''' and part of the interface.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    Public Property RetentionDays() As Int32 Implements IBackendFolder.RetentionDays
        Get
            Return m_iRetentionDays
        End Get

        Set(ByVal value As Int32)
            m_iRetentionDays = value
        End Set
    End Property

    Public Property IsPublic() As Boolean Implements IBackendFolder.IsPublic
        Get
            Return m_bIsPublic
        End Get

        Set(ByVal value As Boolean)
            m_bIsPublic = value
        End Set
    End Property

    Public ReadOnly Property Propeties() As List(Of IBackendProperty) Implements IBackendFolder.Propeties
        Get
            Return m_oPropeties
        End Get
    End Property

    Public Property Trustees() As List(Of IBackendSecurity) Implements IBackendFolder.Trustees
        Get
            Return m_oTrustees
        End Get

        Set(ByVal value As List(Of IBackendSecurity))
            m_oTrustees = value
        End Set
    End Property

    Public Property IsCreateNewFolder() As Boolean Implements IBackendFolder.IsCreateNewFolder
        Get
            Return m_bIsCreateNewFolder
        End Get

        Set(value As Boolean)
            m_bIsCreateNewFolder = value
        End Set
    End Property
#End Region

End Class
