Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib

Namespace IO

''' <summary>The state of an XML target table and the reading members a target never uses.</summary>
Partial Friend Class XmlDumpTable

    Private m_oXmlDump As XmlDump
    Private m_oTableMap As TableMap
    Private m_lRecordsAdded As Integer
    Private m_bDumpedCollection As Boolean

    Public Overrides ReadOnly Property RecordCount() As Integer
        Get
            Return m_lRecordsAdded
        End Get
    End Property

    Public Overrides Sub MoveNext()
    End Sub

    ''' <summary>A target has no rows to read.</summary>
    Public Overrides Function IsEOF() As Boolean
        Return True
    End Function

    Public Overrides Property Bookmark() As KdoBookmark
        Get
            Return Nothing
        End Get
        Set(ByVal Value As KdoBookmark)
        End Set
    End Property
End Class
End Namespace
