' Stores a user's numeric ID, name and code behind the user interface. ToString returns the name,
' so lists and bindings show it.
Imports Galtarix.eDocs.ConnectorInterface

Public Class BackendUser
    Implements ConnectorInterface.IBackendUser


#Region "Private Member Variables"
    ''' <summary>
    ''' With the parameterless constructor, the ID stays -1 and the name stays an empty string,
    ''' while the code stays Nothing.
    ''' </summary>
    Dim m_strUserID As Integer = -1
    Private m_strUserName As String = String.Empty
    Private m_strUserCode As String
#End Region


#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only the ID and name; the code is left Nothing.
    ''' </summary>
    Public Sub New(ByVal strUserId As Integer, ByVal strUserName As String)
        m_strUserID = strUserId
        m_strUserName = strUserName
    End Sub
#End Region

#Region "Properties"

    Public Property ID() As Integer Implements IBackendUserGroup.ID
        Get
            Return m_strUserID
        End Get

        Set(ByVal value As Integer)
            m_strUserID = value
        End Set
    End Property

    Public Property Name() As String Implements IBackendUserGroup.Name
        Get
            Return m_strUserName
        End Get

        Set(ByVal value As String)
            m_strUserName = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing if Name was set to Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Property Code() As String Implements IBackendUserGroup.Code
        Get
            Return m_strUserCode
        End Get

        Set(ByVal value As String)
            m_strUserCode = value
        End Set
    End Property

#End Region

End Class
