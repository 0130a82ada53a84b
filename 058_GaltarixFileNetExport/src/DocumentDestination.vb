''' <summary>
''' Holds a symbolic name, a display name exposed as Name, an ordering number and a searchable flag.
''' Each property reads and writes its backing field directly, with no validation. IsSearchable
''' starts as False, and the other values start at their type defaults.
''' </summary>
Public Class DocumentDestination

    Private m_strSymbolicName As String
    Private m_strSDisplayName As String
    Private m_nOrder As Int32

    Private _isSearchable As Boolean = False

    Public Property SymbolicName() As String
        Get
            Return m_strSymbolicName
        End Get
        Set(ByVal Value As String)
            m_strSymbolicName = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_strSDisplayName
        End Get
        Set(ByVal Value As String)
            m_strSDisplayName = Value
        End Set
    End Property

    Public Property Order() As Int32
        Get
            Return m_nOrder
        End Get
        Set(ByVal Value As Int32)
            m_nOrder = Value
        End Set
    End Property

    Public Property IsSearchable() As Boolean
        Get
            Return _isSearchable
        End Get
        Set(value As Boolean)
            _isSearchable = value
        End Set
    End Property

End Class
