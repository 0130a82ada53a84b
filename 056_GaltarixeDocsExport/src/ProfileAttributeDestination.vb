''' <summary>
''' Abstract base that adds an integer Level, an integer Order and a string Name to TAPDestination.
''' Attribute destination subclasses such as FolderAttributeDestination inherit all three as
''' read/write properties that XmlSerializer writes and reads.
''' </summary>
Public MustInherit Class ProfileAttributeDestination
    Inherits TAPDestination

    Private m_strlevel As Integer
    Private m_strName As String
    Private m_nOrder As Integer

    Public Property Level() As Integer
        Get
            Return m_strlevel
        End Get
        Set(ByVal value As Integer)
            m_strlevel = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_strName
        End Get

        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return m_nOrder
        End Get
        Set(ByVal value As Integer)
            m_nOrder = value
        End Set
    End Property

End Class
