' Snapshots a batch's queue state and later writes it back. Init reads the BatchQueue row whose
' process has OriginalProcessID 15000 into m_oAcisRow, and gathers the QueueIDs of the batch's
' disabled rows into m_oColl. Restore inserts the saved row into BatchQueue again and sets Enabled
' to false on each gathered QueueID. Init must run before Restore, because Restore reads both
' fields. Both methods catch exceptions and pass them to ACIErrorString.LogException.
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy

Friend Class UndoQueuesRestore

    Private Const THIS_FILE As String = "UndoQueuesRestore"

    ''' <summary>
    ''' Holds one BatchQueue record's columns between Init and Restore.
    ''' </summary>
    Private Structure BatchQueueRow
        Public QueueID As Integer
        Public BatchID As Integer
        Public BatchDefID As Integer
        Public ProcessID As Integer
        Public ExceptionID As Integer
        Public Enabled As Boolean
    End Structure

    Private m_oAcisRow As BatchQueueRow
    Private m_oColl As Microsoft.VisualBasic.Collection

    Public Sub Init(ByVal lBatchID As Integer, ByVal oKdoDbBatch As KdoDatabase)
        Try
            Dim oAcisRsR As KdoRecordset = oKdoDbBatch.OpenRecordset( _
                "SELECT BatchQueue.* FROM BatchQueue INNER JOIN Processes ON " & _
                "BatchQueue.ProcessID=Processes.ProcessID " & _
                "WHERE BatchQueue.BatchID=" & CStr(lBatchID) & " AND " & _
                "Processes.OriginalProcessID=" & CStr(15000))
            Using acisRsR As New KcRecordset(oAcisRsR)
                ' Only the current record is read, with no EOF check. If the join matches no row,
                ' the field reads throw, the Catch runs and m_oColl stays unassigned. Any further
                ' matching rows are ignored.
                With oAcisRsR
                    m_oAcisRow.QueueID = .FieldValueLong("QueueID")
                    m_oAcisRow.BatchDefID = .FieldValueLong("BatchDefID")
                    m_oAcisRow.BatchID = .FieldValueLong("BatchID")
                    m_oAcisRow.Enabled = CBool(.FieldValue("Enabled"))
                    m_oAcisRow.ExceptionID = .FieldValueLong("ExceptionID")
                    m_oAcisRow.ProcessID = .FieldValueLong("ProcessID")
                End With
            End Using

            ' A new collection is made on each call, so IDs from an earlier Init are dropped.
            m_oColl = New Microsoft.VisualBasic.Collection
            oAcisRsR = oKdoDbBatch.OpenRecordset( _
                "SELECT * FROM BatchQueue " & _
                "WHERE BatchID=" & CStr(lBatchID) & _
                " And Enabled=" & _
                oKdoDbBatch.FormatValue("BatchQueue", "Enabled", False))
            Using rsBatchQueue As New KcRecordset(oAcisRsR)
                With oAcisRsR
                    Do While .EOF <> True
                        ' Items are added without a key, so duplicates are kept.
                        m_oColl.Add(.FieldValue("QueueID"), Nothing)
                        .MoveNext()
                    Loop
                End With
            End Using

        Catch oEx As Exception
            ACIErrorString.LogException(oEx, Nothing, Erl(), True)
        End Try
    End Sub

    Public Sub Restore(ByRef oKdoDbBatch As KdoDatabase)
        Try
            Dim oRs As KdoRecordset = oKdoDbBatch.OpenTableForInsert("BatchQueue")
            Using oAcisRsW As New KcRecordset(oRs)
                oRs.AddNew()
                With m_oAcisRow
                    oRs.FieldValue("QueueID") = .QueueID
                    oRs.FieldValue("BatchID") = .BatchID
                    oRs.FieldValue("BatchDefID") = .BatchDefID
                    oRs.FieldValue("ExceptionID") = .ExceptionID
                    oRs.FieldValue("ProcessID") = .ProcessID
                    oRs.FieldValue("Enabled") = .Enabled
                    oRs.Update()
                End With
            End Using
            ' Each stored QueueID is converted to String and joined into the UPDATE text. If Init
            ' never assigned m_oColl, this loop throws into the Catch.
            For Each strQueueID As String In m_oColl
                oKdoDbBatch.Execute( _
                    "UPDATE BatchQueue SET Enabled=" & _
                    oKdoDbBatch.FormatValue("BatchQueue", "Enabled", False) & _
                    " WHERE QueueID = " & strQueueID, False)
            Next
        Catch oEx As Exception
            ACIErrorString.LogException(oEx, THIS_FILE & ".UndoQueuesRestore", Erl(), True)
        End Try
    End Sub

End Class
''' <summary>
''' Default instances shared across the assembly, created when the module is first used.
''' </summary>
Module UpgradeSupport
    Friend clsACIBatchClasses_definst As New clsACIBatchClasses(),
        clsACIBatches_definst As New clsACIBatches(),
        BatchUpload_definst As New BatchUpload(),
        clsACIActivityLog_definst As New clsACIActivityLog()
End Module
