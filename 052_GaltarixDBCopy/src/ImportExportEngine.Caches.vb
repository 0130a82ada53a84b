Option Compare Text

Imports Galtarix.DBCopy.IO

''' <summary>The recordset caches of the engine: the tables opened once per run, and those parked from the last run.</summary>
Partial Friend Class ImportExportEngine
    Private m_oRecordsetCache As Dictionary(Of String, DaoTable)
    Private m_oLastRecordsetCache As Dictionary(Of String, DaoTable)
End Class
