''' <summary>
''' Holds a batch class name, its integer definition id and a last-published string, all fixed at
''' construction and read through read-only properties; ToString shows only the name.
''' </summary>
Friend Class BatchClassComboBoxItem
    Private m_batchClass As String
    Private m_batchDefId As Integer
    Private m_lastPublished As String

    Public Sub New(ByVal batchClass As String, ByVal batchDefId As Integer, ByVal lastPublished As String)
        m_batchClass = batchClass
        m_batchDefId = batchDefId
        m_lastPublished = lastPublished
    End Sub

    Public Overrides Function ToString() As String
        ' Math.Min keeps Substring in range: a 10-character name is returned whole, and a
        ' 40-character name returns only its first 32 characters.
        Return m_batchClass.Substring(0, Math.Min(m_batchClass.Length, 32))
    End Function

    Public ReadOnly Property BatchClass As String
        Get
            Return m_batchClass
        End Get
    End Property

    Public ReadOnly Property BatchDefId As Integer
        Get
            Return m_batchDefId
        End Get
    End Property

    Public ReadOnly Property LastPublished As String
        Get
            Return m_lastPublished
        End Get
    End Property
End Class
