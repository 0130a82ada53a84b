' BackendGroup holds one backend group as an ID, a display name and a code behind the
' IBackendGroup interface, so connector code can pass groups around without depending on this
' class. The class is marked Serializable, and its state is only an Integer and two Strings.
Imports Galtarix.eDocs.ConnectorInterface

<Serializable()>
Public Class BackendGroup
    Implements IBackendGroup

    Private m_strGroupID As Integer
    Private m_strGroupName As String
    Private m_strGroupCode As String

#Region "Public Methods"
    Public Sub New()
        ' A new instance starts with ID -1 and empty name and code, so none of its properties
        ' return Nothing until they are set.
        m_strGroupID = -1
        m_strGroupName = String.Empty
        m_strGroupCode = String.Empty
    End Sub

    Public Sub New(ByVal strGroupId As Integer, ByVal strGroupName As String, ByVal strCode As String)
        m_strGroupID = strGroupId
        m_strGroupName = strGroupName
        m_strGroupCode = strCode
    End Sub
#End Region

#Region "Public Properties"
    Public Property ID() As Integer Implements ConnectorInterface.IBackendGroup.ID
        Get
            Return m_strGroupID
        End Get
        Set(ByVal Value As Integer)
            m_strGroupID = Value
        End Set
    End Property

    Public Property Name() As String Implements ConnectorInterface.IBackendGroup.Name
        Get
            Return m_strGroupName
        End Get
        Set(ByVal Value As String)
            m_strGroupName = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Name, so a group put straight into a list or combo box shows its name.
    ''' </summary>
    Public Overrides Function ToString() As String Implements ConnectorInterface.IBackendGroup.ToString
        Return Name
    End Function

    ''' <summary>
    ''' Code is bound to the member declared on IBackendUserGroup, not on IBackendGroup.
    ''' </summary>
    Public Property Code() As String Implements IBackendUserGroup.Code
        Get
            Return m_strGroupCode
        End Get
        Set(ByVal Value As String)
            m_strGroupCode = Value
        End Set
    End Property

#End Region
End Class
