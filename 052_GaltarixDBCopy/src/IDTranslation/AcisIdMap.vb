Option Compare Text

Imports Galtarix.IKdoLib

Namespace Global.Galtarix.ACIS.IDTranslation

''' <summary>
''' The ID translations of the batch classes that came from another site, kept in the AcisIdMap
''' table of the system database: which IDs an import renumbered, so that the original ones can
''' be sent back to the site the class came from.
''' </summary>
Public Class AcisIdMap
    Private ReadOnly m_oTranslations As New AcisMapInfoCollection

    Private Shared Function NewCommand(ByVal oDb As KdoDatabase, ByVal strSQL As String) As KdoCommand
        Return oDb.GetNewCommand(strSQL, CommandType.Text)
    End Function

    Private Shared Function OpenDatabase() As KdoDatabase
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Return oDb
    End Function

    ''' <summary>Removes every translation of the batch class.</summary>
    Public Sub DeleteIdTranslations(ByVal strBatchDefGUID As String)
        Dim oDb As KdoDatabase = OpenDatabase()
        Try
            Dim oCmd As KdoCommand = NewCommand(oDb, "DELETE FROM AcisIdMap WHERE BatchDefGUID = @BatchDefGUID")
            oCmd.AddParameter("BatchDefGUID", strBatchDefGUID)
            oCmd.Execute(False)
        Finally
            oDb.Close()
        End Try
    End Sub

    ''' <summary>Stores the translations that an import of the batch class collected.</summary>
    Public Sub SaveIdTranslations(ByVal strBatchDefGUID As String, ByVal oTranslations As AcisMapInfoCollection)
        If oTranslations Is Nothing Then Exit Sub
        Dim oDb As KdoDatabase = OpenDatabase()
        Try
            For Each oInfo As AcisIdMapInfo In oTranslations
                Dim oCmd As KdoCommand = NewCommand(oDb, "INSERT INTO AcisIdMap (BatchDefGUID, TableName, ColumnName, OldID, NewID) VALUES (@BatchDefGUID, @TableName, @ColumnName, @OldID, @NewID)")
                oCmd.AddParameter("BatchDefGUID", strBatchDefGUID)
                oCmd.AddParameter("TableName", oInfo.TableName)
                oCmd.AddParameter("ColumnName", oInfo.ColumnName)
                oCmd.AddParameter("OldID", oInfo.OldID)
                oCmd.AddParameter("NewID", oInfo.NewID)
                oCmd.Execute(False)
            Next
        Finally
            oDb.Close()
        End Try
    End Sub

    ''' <summary>Reads the translations of the batch class for RetrieveOriginalId.</summary>
    Public Sub RetrieveIdTranslations(ByVal strBatchDefGUID As String)
        Dim oDb As KdoDatabase = OpenDatabase()
        Try
            Dim oCmd As KdoCommand = NewCommand(oDb, "SELECT TableName, ColumnName, OldID, NewID FROM AcisIdMap WHERE BatchDefGUID = @BatchDefGUID")
            oCmd.AddParameter("BatchDefGUID", strBatchDefGUID)
            Dim oRS As KdoRecordset = oCmd.OpenRecordset()
            Do While Not oRS.EOF
                m_oTranslations.AddIdMapInfo(strBatchDefGUID, oRS.FieldValueString("TableName"), oRS.FieldValueString("ColumnName"), oRS.FieldValueLong("OldID"), oRS.FieldValueLong("NewID"))
                oRS.MoveNext()
            Loop
            oRS.Close()
        Finally
            oDb.Close()
        End Try
    End Sub

    ''' <summary>The ID that the site the class came from gave, or the ID itself where it was not renumbered.</summary>
    Public Function RetrieveOriginalId(ByVal strBatchDefGUID As String, ByVal strTableName As String, ByVal strColumnName As String, ByVal lNewId As Integer) As Integer
        For Each oInfo As AcisIdMapInfo In m_oTranslations
            If oInfo.BatchDefGUID = strBatchDefGUID AndAlso oInfo.TableName = strTableName AndAlso oInfo.ColumnName = strColumnName AndAlso oInfo.NewID = lNewId Then Return oInfo.OldID
        Next
        Return lNewId
    End Function
End Class

End Namespace
