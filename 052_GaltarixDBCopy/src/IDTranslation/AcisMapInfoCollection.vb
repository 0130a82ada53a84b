Option Compare Text

Namespace Global.Galtarix.ACIS.IDTranslation

''' <summary>One ID that an import gave a new value: the table and column it is in, its old and new value.</summary>
Public Class AcisIdMapInfo
    Public Property BatchDefGUID As String
    Public Property TableName As String
    Public Property ColumnName As String
    Public Property OldID As Integer
    Public Property NewID As Integer
End Class

''' <summary>The IDs that an import renumbered, for ACIS to translate afterwards.</summary>
Public Class AcisMapInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of AcisIdMapInfo)

    ''' <summary>A new value that is in the collection already (the same key saved twice) is kept once.</summary>
    Public Sub AddIdMapInfo(ByVal strBatchDefGUID As String, ByVal strTableName As String, ByVal strColumnName As String, ByVal iOldId As Integer, ByVal iNewId As Integer)
        If Me.Any(Function(o) o.TableName = strTableName AndAlso o.ColumnName = strColumnName AndAlso o.NewID = iNewId) Then Exit Sub
        Add(New AcisIdMapInfo With {.BatchDefGUID = strBatchDefGUID, .TableName = strTableName, .ColumnName = strColumnName, .OldID = iOldId, .NewID = iNewId})
    End Sub
End Class

End Namespace
