' Records and queries transfer-tracking rows in the AcisRTransfer table, one row per TID, holding
' transfer type, file cache number, uploaded, exported and batch-complete flags, remote-site batch
' ID and central site GUID. Every public method gets the same lazily opened database object from
' getKdoDatabase, then either builds SQL text column by column with FormatCommandFieldValue or
' calls a named stored procedure with parameters. Rows are created by AddTid, directly or through
' GetCacheNumber on first use of a TID, then flag setters move them along, and query methods
' select the still pending or completed ones. Every method catches its own exceptions, logs them
' through ACIErrorString.LogError and returns a default, so callers see Nothing, zero, False, an
' empty string or a partial result instead of an exception. Dispose closes and releases the shared
' database object, so it must come after the last call.
Option Explicit On

Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.DBCopy

''' <summary>
''' Owns one database object for its whole lifetime, so each instance should be disposed once
''' callers have finished with it; otherwise the connection stays open.
''' </summary>
Friend Class clsACITid
    Implements IDisposable

    Private Const THIS_FILE As String = "clsACITid"

    ''' <summary>
    ''' Every method reads or writes this table; the batch catalog below is only consulted to
    ''' exclude TIDs in GetRemoteSiteBatches.
    ''' </summary>
    Private Const TABLE_ACIS_R_TRANSFER As String = "AcisRTransfer"
    Private Const TABLE_BATCH_CATALOG As String = "BatchCatalog"

    Private Const COL_BATCH_CATALOG_BATCHGUID As String = "BatchGUID"

    Private Const COL_R_TRANSFER_TID As String = "TID"
    Private Const COL_R_TRANSFER_TYPE As String = "TransferType"
    Private Const COL_R_TRANSFER_CACHE_NUMBER As String = "CacheNumber"
    Private Const COL_R_TRANSFER_UPLOADED As String = "Uploaded"
    Private Const COL_R_TRANSFER_EXPORTED As String = "Exported"
    Private Const COL_R_TRANSFER_BATCHCOMPLETED As String = "BatchComplete"

    Private Const COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID As String = "RemoteSiteExternalBatchID"

    Private Const COL_R_TRANSFER_CentralSiteGUID As String = "CentralSiteGUID"

    ''' <summary>
    ''' Shared by all methods and only created and opened by getKdoDatabase; Dispose closes it and
    ''' sets it back to Nothing.
    ''' </summary>
    Private m_oKdoDatabase As IKdoLib.KdoDatabase

    ''' <summary>
    ''' Values are stored as integers in the TransferType column (Batch = 0 up to DownloadFiles =
    ''' 6), so reordering or inserting members would change the meaning of rows already stored.
    ''' </summary>
    Public Enum TransferType
        Batch
        Stats
        DeleteBatchStats
        BatchClass
        SharedScanProfile
        StatsAdminAudit
        DownloadFiles
        ''' <summary>
        ''' Aliases share the numeric values of Batch (0) and BatchClass (3) and add no new stored
        ''' values.
        ''' </summary>
        giTRANS_BATCHXML = Batch
        giTRANS_BATCHCLASS = BatchClass
    End Enum


    ''' <summary>
    ''' Removes the row for one TID; deleting a TID with no row has no effect, and any failure is
    ''' logged rather than raised.
    ''' </summary>
    Public Sub DeleteTID(strTID As String)

        ' The log object wraps the whole method so the SQL and TID are recorded before the
        ' statement runs.
        Using log As KDBLog = New KDBLog
            Try
                Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
                Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
                Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                    Dim strSQL As String = "DELETE FROM " & TABLE_ACIS_R_TRANSFER
                    strSQL = strSQL & " WHERE "
                    ' FormatCommandFieldValue yields the column comparison fragment for the TID,
                    ' which is appended directly after WHERE.
                    strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

                    oKDC.Command = strSQL
                    log.VariableLog("SQL", strSQL)
                    log.VariableLog("strTID", strTID)

                    oKDC.Execute(False)

                End Using

            Catch ex As Exception
                ' On error
                Call ACIErrorString.LogError(Err.Number, _
                                             0, _
                                             0, _
                                             THIS_FILE & "." & "DeleteTID", _
                                             Erl, _
                                             Err.Description, _
                                             True)

            End Try
        End Using

    End Sub

    ' Returns the file cache number for the specified TID
    Public Function GetCacheNumber(ByRef oInet As ACIS.Remote.ACINetClient, _
                                   eType As clsACITid.TransferType, _
                                   strTID As String, _
                                   Optional ByVal bVerify As Boolean = True, _
                                   Optional ByRef lBatchID As Integer = 0) As Integer

        ' Returns the stored cache number, creating the row on first use and, when bVerify is set,
        ' refreshing it from the server if the server reports a different value.
        Dim oKDC As IKdoLib.KdoCommand
        Dim swhere As String
        Dim lFileCacheID As Integer

        Dim lCurrentFileCacheID As Integer
        Dim oKRS As IKdoLib.KdoRecordset = Nothing

        Try

            ' First see if there is an existing TID in the Acis_R_Transfer table
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            oKDC = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                swhere = oKDB.FormatCommandFieldValue("AcisRTransfer", "TID", strTID, oKDC)

                oKDC.Command = "SELECT CacheNumber,TID FROM AcisRTransfer WHERE " & swhere
                oKRS = oKDC.OpenRecordset
            End Using
            Using clsKRS As KcRecordset = New KcRecordset(oKRS)
                ' EOF here means this TID has never been recorded.
                If oKRS.EOF Then
                    ' No cache number is the first time this module/client has been used.

                    lFileCacheID = oInet.GetFileCacheID(-1)
                    ' Creates the row with the new cache number, the client's central site GUID
                    ' and the caller's batch ID; the completed flag takes its default of False.
                    Call AddTid(strTID, eType, lFileCacheID, oInet.CentralSiteGUID, , lBatchID)

                Else
                    ' Check whether we have got the correct cache number.
                    lFileCacheID = oKRS.FieldValueLong("CacheNumber")

                    ' With bVerify False the stored number is returned as is and no server call is
                    ' made.
                    If bVerify Then
                        ' The stored number is sent to the server, which returns the number it
                        ' currently uses; for example a stored 5 and a returned 7 means the row is
                        ' rewritten to 7 and 7 is returned.
                        lCurrentFileCacheID = oInet.GetFileCacheID(lFileCacheID)
                        If lFileCacheID <> lCurrentFileCacheID Then
                            ' Cache number has changed (eg Server has been uninstalled and reinstalled)
                            oKRS.Edit()
                            ' The edit goes through the open recordset, so the SELECT above must
                            ' include CacheNumber for this update to reach the row.
                            oKRS.FieldValue("CacheNumber") = lCurrentFileCacheID
                            oKRS.Update()
                            lFileCacheID = lCurrentFileCacheID
                        End If
                    End If
                End If

            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "GetCacheNumber", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        ' On an exception the value reached so far is returned, which is 0 if the failure came
        ' before any cache number was read.
        GetCacheNumber = lFileCacheID

    End Function

    ''' <summary>
    ''' Runs the procSetLastStatusCheck stored procedure with the given batch GUID as its only
    ''' parameter.
    ''' </summary>
    Public Sub SetLastStatusCheck(strBatchGUID As String)
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("procSetLastStatusCheck", 5)
            Using clsKDC As KcCommand = New KcCommand(oKDC)

                ' The parameter is wrapped in its own disposer and the command runs inside that
                ' scope, so the parameter still exists at Execute.
                Using clsKDP As KcParameter = New KcParameter(oKDC.AddParameter("strBatchGUID", _
                                                                         strBatchGUID, _
                                                                         38, _
                                                                         0))
                    oKDC.Execute(False)
                End Using

            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "SetLastStatusCheck", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub

    ''' <summary>
    ''' Sets BatchComplete and Uploaded for one TID in a single UPDATE, so both flags change
    ''' together or not at all.
    ''' </summary>
    Public Sub SetTidUploadedAndCompleted(strTID As String, bCompleted As Boolean, bUploaded As Boolean)

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                Dim strSQL As String = "UPDATE " & TABLE_ACIS_R_TRANSFER & " SET "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_BATCHCOMPLETED, bCompleted, oKDC)
                ' Separates the two SET assignments; each fragment comes from
                ' FormatCommandFieldValue.
                strSQL = strSQL & ", "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_UPLOADED, bUploaded, oKDC)
                strSQL = strSQL & " WHERE "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

                ' The log object is closed before the statement runs, so a logged SQL line does
                ' not prove that the update succeeded.
                Using log As KDBLog = New KDBLog
                    log.VariableLog("SQL", strSQL)
                    log.VariableLog("bCompleted", bCompleted)
                    log.VariableLog("bUploaded", bUploaded)
                    log.VariableLog("strTID", strTID)
                End Using
                oKDC.Command = strSQL
                oKDC.Execute(False)

            End Using
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "SetTidUploadedAndCompleted", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the Uploaded flag and stores lLocalBatchID in RemoteSiteExternalBatchID for one TID in
    ''' one statement.
    ''' </summary>
    Public Sub SetUploaded(strTID As String, bUploaded As Boolean, lLocalBatchID As Integer)

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                Dim strSQL As String = "UPDATE " & TABLE_ACIS_R_TRANSFER & " SET "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_UPLOADED, bUploaded, oKDC)
                strSQL = strSQL & ","
                ' The local batch ID becomes the remote-site batch ID that GetClientBatchInfo
                ' later reads back.
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID, lLocalBatchID, oKDC)
                strSQL = strSQL & " WHERE "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

                Using log As KDBLog = New KDBLog
                    log.VariableLog("SQL", strSQL)
                    log.VariableLog("bUploaded", bUploaded)
                    log.VariableLog("lLocalBatchID", lLocalBatchID)
                    log.VariableLog("strTID", strTID)
                End Using
                oKDC.Command = strSQL
                oKDC.Execute(False)

            End Using
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "SetUploaded", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub

    ''' <summary>
    ''' Sets or clears BatchComplete for a single TID; the flag defaults to True.
    ''' </summary>
    Public Sub SetBatchCompleted(strTID As String, Optional bBatchCompleted As Boolean = True)
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                Dim strSQL As String = "UPDATE " & TABLE_ACIS_R_TRANSFER & " SET "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_BATCHCOMPLETED, bBatchCompleted, oKDC)
                strSQL = strSQL & " WHERE "
                strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

                Using log As KDBLog = New KDBLog
                    log.VariableLog("SQL", strSQL)
                    ' The TID column name is used as the log label here, unlike the literal labels
                    ' in the other setters.
                    log.VariableLog(COL_R_TRANSFER_TID, strTID)
                    log.VariableLog("BatchCompleted", bBatchCompleted)
                End Using

                oKDC.Command = strSQL
                oKDC.Execute(False)

            End Using
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "SetBatchCompleted", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub
    ''' <summary>
    ''' Update batch completed flag for all Tids in collection. Transaction is used.
    ''' </summary>
    ''' <param name="oTIDs">TID collection</param>
    ''' <param name="bBatchCompleted">Value of batch completed flag</param>
    ''' <remarks></remarks>
    Public Sub SetBatchCompleted(oTIDs As ICollection, Optional bBatchCompleted As Boolean = True)
        ' The database object is fetched before the Try so that the Catch can roll back on the
        ' same connection.
        Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()

        Try
            ' All updates share one transaction: either every TID in the collection gets the new
            ' flag or, on any failure, none does.
            oKDB.BeginTransaction()

            Dim strTID As String
            ' Each item is read as a String; an item that cannot be converted throws, which sends
            ' control to the rollback below.
            For Each strTID In oTIDs
                ' A new command is created and disposed for every TID, all on the same
                ' transaction.
                Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
                Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                    Dim strSQL As String = "UPDATE " & TABLE_ACIS_R_TRANSFER & " SET "
                    strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_BATCHCOMPLETED, bBatchCompleted, oKDC)
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

                    Using log As KDBLog = New KDBLog
                        log.VariableLog("SQL", strSQL)
                        log.VariableLog(COL_R_TRANSFER_TID, strTID)
                        log.VariableLog("BatchCompleted", bBatchCompleted)
                    End Using

                    oKDC.Command = strSQL
                    oKDC.Execute(False)
                End Using
            Next

            ' An empty collection still begins and commits a transaction with no updates.
            oKDB.CommitTransaction()
        Catch ex As Exception
            oKDB.RollbackTransaction()
            ' On error
            Call ACIErrorString.LogError(Err.Number,
                                         0,
                                         0,
                                         THIS_FILE & "." & "SetBatchCompleted",
                                         Erl,
                                         Err.Description,
                                         True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs procGetAcisRTransfer and hands back the open recordset; the caller owns it and must
    ''' dispose it, as BatchTIDExists does with KcRecordset.
    ''' </summary>
    Public Function GetTidRecord(strTID As String) As IKdoLib.KdoRecordset
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("procGetAcisRTransfer", 0)
            Dim oKRS As IKdoLib.KdoRecordset
            Using clsKDC As KcCommand = New KcCommand(oKDC)
                ' The TID is passed under the parameter name strBatchGUID, which is the name used
                ' for the procedure's parameter here.
                Using clsKDP As KcParameter = New KcParameter(oKDC.AddParameter("strBatchGUID", strTID, 38, 0))
                    oKRS = oKDC.OpenRecordset()
                End Using
            End Using
            ' The recordset is returned after the command and parameter wrappers have been
            ' disposed.
            GetTidRecord = oKRS
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "GetTidRecord", _
                                         Erl, _
                                         Err.Description, _
                                         True)
            ' Callers must check for Nothing, which signals a logged failure rather than a missing
            ' row.
            GetTidRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' True only when the lookup returns at least one row.
    ''' </summary>
    Public Function BatchTIDExists(strBatchGUID As String) As Boolean

        Dim bReturnValue As Boolean = False

        Try
            Dim oKRS As IKdoLib.KdoRecordset = GetTidRecord(strBatchGUID)
            ' If GetTidRecord returned Nothing, reading EOF throws and the Catch leaves the result
            ' False; errors are logged under the name TIDExists.
            Using clsKRS As KcRecordset = New KcRecordset(oKRS)
                bReturnValue = Not oKRS.EOF
            End Using
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "TIDExists", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        Return bReturnValue

    End Function

    ''' <summary>
    ''' Fills both ByRef arguments from the TID's row instead of returning a value.
    ''' </summary>
    Public Sub GetClientBatchInfo(strBatchGUID As String, _
                                   ByRef lRemoteSiteBatchID As Integer, _
                                   ByRef bHasDownloaded As Boolean)

        Dim swhere As String
        Dim oKDC As IKdoLib.KdoCommand
        Dim oKRS As IKdoLib.KdoRecordset = Nothing

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            oKDC = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                swhere = oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strBatchGUID, oKDC)

                oKDC.Command = "SELECT RemoteSiteExternalBatchID,Uploaded FROM AcisRTransfer WHERE " & swhere
                oKRS = oKDC.OpenRecordset
            End Using
            Using clsKRS As KcRecordset = New KcRecordset(oKRS)
                ' With no row, both outputs are reset to 0 and False.
                If oKRS.EOF Then
                    ' No record exists for this batch yet.
                    lRemoteSiteBatchID = 0
                    bHasDownloaded = False
                Else
                    ' The batch ID is read even when it is 0 or negative.
                    lRemoteSiteBatchID = oKRS.FieldValueLong(COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID)
                    ' bHasDownloaded is only assigned when a remote batch ID exists; otherwise it
                    ' keeps whatever value the caller passed in.
                    If lRemoteSiteBatchID > 0 Then
                        ' A row with batch ID 42 and Uploaded 0 gives bHasDownloaded True;
                        ' Uploaded 1 gives False.
                        bHasDownloaded = (oKRS.FieldValueShort(COL_R_TRANSFER_UPLOADED) = 0)
                    End If
                End If

            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "GetClientBatchInfo", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub

    ''' <summary>
    ''' Collects every completed transfer row for one central site into a set of properties keyed by
    ''' TID, each entry carrying that row's five numeric columns.
    ''' </summary>
    Public Function GetCompletedTIDs(strCentralSiteGUID As String, Optional strGuidPattern As String = "") As ACIS.ACISInterface.ACIProperties

        Dim strBatchGUID As String

        Dim oRecord As ACIS.ACISInterface.ACIProperties
        Dim oRecords As New ACIS.ACISInterface.ACIProperties

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                ' GetWhereOfCompletedTIDs supplies the leading " WHERE ", so it is appended
                ' directly after the table name.
                Dim strSQL As String = "SELECT *  FROM AcisRTransfer" & GetWhereOfCompletedTIDs(strCentralSiteGUID, oKDB, oKDC, strGuidPattern)

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset

            End Using

            ' The recordset is opened inside the command scope but read after it closes, under its
            ' own disposer.
            Using clsKRS As KcRecordset = New KcRecordset(oKRS)

                While Not oKRS.EOF
                    strBatchGUID = oKRS.FieldValueString(COL_R_TRANSFER_TID)

                    oRecord = New ACIS.ACISInterface.ACIProperties
                    ' Each column value is added as a 32-bit integer, so the Boolean flag columns
                    ' become numbers in the result.
                    oRecord.AddInt32(COL_R_TRANSFER_TYPE, oKRS.FieldValue(COL_R_TRANSFER_TYPE))
                    oRecord.AddInt32(COL_R_TRANSFER_CACHE_NUMBER, oKRS.FieldValue(COL_R_TRANSFER_CACHE_NUMBER))
                    oRecord.AddInt32(COL_R_TRANSFER_BATCHCOMPLETED, oKRS.FieldValue(COL_R_TRANSFER_BATCHCOMPLETED))
                    oRecord.AddInt32(COL_R_TRANSFER_UPLOADED, oKRS.FieldValue(COL_R_TRANSFER_UPLOADED))
                    oRecord.AddInt32(COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID, oKRS.FieldValue(COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID))

                    ' Entries are keyed by TID, so each TID appears once in the result as long as
                    ' TID values are unique in the table.
                    oRecords.AddAciProperties(strBatchGUID, oRecord)

                    oKRS.MoveNext()

                End While
            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "GetCompletedTIDs", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        ' On an exception the records gathered before the failure are still returned, not Nothing.
        Return oRecords

    End Function

    ''' <summary>
    ''' Counts the same rows GetCompletedTIDs would return, using the same WHERE clause, so both
    ''' stay consistent for the same arguments.
    ''' </summary>
    Public Function GetCountOfCompletedTIDs(strCentralSiteGUID As String, Optional strGuidPattern As String = "") As Integer

        Dim count As Integer = 0

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)

                Dim strSQL As String = "SELECT COUNT(*) FROM AcisRTransfer" & GetWhereOfCompletedTIDs(strCentralSiteGUID, oKDB, oKDC, strGuidPattern)

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset
                Using cKRS As KdoComDisposer = New KdoComDisposer(oKRS)
                    ' COUNT(*) yields a single row, so field 0 is read without checking EOF.
                    count = oKRS.FieldValueLong(0)
                End Using

            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "GetCountOfCompletedTIDs", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        ' Returns 0 both for no matches and after a logged failure.
        Return count

    End Function

    ''' <summary>
    ''' Returns the TIDs of Stats transfers whose Uploaded flag is still 0; Nothing on failure.
    ''' </summary>
    Public Function GetIncompleteModuleLaunchStatsTIDs() As Microsoft.VisualBasic.Collection
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                Dim strSQL As String = "SELECT TID FROM " & TABLE_ACIS_R_TRANSFER
                strSQL = strSQL & " WHERE " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TYPE, TransferType.Stats, oKDC)
                ' Uploaded = 0 is the only test of completion here; BatchComplete is not checked.
                strSQL = strSQL & " AND " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_UPLOADED, 0, oKDC)

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset()
            End Using
            Using cKRS As KcRecordset = New KcRecordset(oKRS)
                ' createCollectionOfValues walks the recordset to EOF, so the recordset cannot be
                ' reread afterwards.
                GetIncompleteModuleLaunchStatsTIDs = createCollectionOfValues(oKRS, COL_R_TRANSFER_TID)
            End Using
        Catch ex As Exception
            Call ACIErrorString.LogError(Err.Number, _
                                    0, _
                                    0, _
                                    THIS_FILE & "." & "GetIncompleteModuleLaunchStatsTIDs", _
                                    Erl, _
                                    Err.Description, _
                                    True)
            GetIncompleteModuleLaunchStatsTIDs = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same selection as the Stats query but for StatsAdminAudit transfers; the two differ only in
    ''' the type compared.
    ''' </summary>
    Public Function GetIncompleteStatsAdminAuditTIDs() As Microsoft.VisualBasic.Collection
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                Dim strSQL As String = "SELECT TID FROM " & TABLE_ACIS_R_TRANSFER
                strSQL = strSQL & " WHERE " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TYPE, TransferType.StatsAdminAudit, oKDC)
                strSQL = strSQL & " AND " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_UPLOADED, 0, oKDC)

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset()
            End Using
            Using cKRS As KcRecordset = New KcRecordset(oKRS)
                GetIncompleteStatsAdminAuditTIDs = createCollectionOfValues(oKRS, COL_R_TRANSFER_TID)
            End Using
        Catch ex As Exception
            Call ACIErrorString.LogError(Err.Number, _
                                    0, _
                                    0, _
                                    THIS_FILE & "." & "GetIncompleteStatsAdminAuditTIDs", _
                                    Erl, _
                                    Err.Description, _
                                    True)
            GetIncompleteStatsAdminAuditTIDs = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same pattern for DeleteBatchStats transfers that have not yet been uploaded.
    ''' </summary>
    Public Function GetIncompleteDeletedBatchStatsTIDs() As Microsoft.VisualBasic.Collection
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)

            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                Dim strSQL As String = "SELECT TID FROM " & TABLE_ACIS_R_TRANSFER
                strSQL = strSQL & " WHERE " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TYPE, TransferType.DeleteBatchStats, oKDC)
                strSQL = strSQL & " AND " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_UPLOADED, 0, oKDC)

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset()
            End Using
            Using cKRS As KcRecordset = New KcRecordset(oKRS)
                GetIncompleteDeletedBatchStatsTIDs = createCollectionOfValues(oKRS, COL_R_TRANSFER_TID)
            End Using
        Catch ex As Exception
            Call ACIErrorString.LogError(Err.Number, _
                                    0, _
                                    0, _
                                    THIS_FILE & "." & "GetIncompleteDeletedBatchStatsTIDs", _
                                    Erl, _
                                    Err.Description, _
                                    True)
            GetIncompleteDeletedBatchStatsTIDs = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns TIDs of batch transfers that have not been uploaded, whose Exported flag equals
    ''' bExported and whose central site matches, leaving out any TID already present in
    ''' BatchCatalog.
    ''' </summary>
    Public Function GetRemoteSiteBatches(strCentralSiteGUID As String, bExported As Boolean) As Microsoft.VisualBasic.Collection
        Try
            ' Get batches that need to be uploaded, but exclude those that are
            ' already in the BatchCatalog table.
            Dim oKDC As IKdoLib.KdoCommand
            Dim oKRS As IKdoLib.KdoRecordset = Nothing
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            oKDC = oKDB.GetNewCommand("#", 10)
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                Dim strSQL As String = "SELECT TID FROM " & TABLE_ACIS_R_TRANSFER
                ' TransferType.Batch is concatenated as its integer value, so the text reads
                ' "TransferType=0".
                strSQL = strSQL & " WHERE (" & "TransferType" & "=" & TransferType.Batch
                strSQL = strSQL & " AND Uploaded=0 "
                strSQL = strSQL & " AND " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_EXPORTED, bExported, oKDC)
                strSQL = strSQL & " AND " & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_CentralSiteGUID, strCentralSiteGUID, oKDC)
                ' The NOT IN subquery excludes every TID already listed as a BatchGUID in the
                ' batch catalog.
                strSQL = strSQL & " AND " & COL_R_TRANSFER_TID & " NOT IN "
                strSQL = strSQL & "(SELECT " & COL_BATCH_CATALOG_BATCHGUID & " FROM " & TABLE_BATCH_CATALOG & ")"
                ' The outer parentheses wrap the whole condition opened after WHERE.
                strSQL = strSQL & ") "

                oKDC.Command = strSQL
                oKRS = oKDC.OpenRecordset()
            End Using
            Using cKRS As KdoComDisposer = New KdoComDisposer(oKRS)
                GetRemoteSiteBatches = createCollectionOfValues(oKRS, COL_R_TRANSFER_TID)
            End Using
        Catch ex As Exception
            Call ACIErrorString.LogError(Err.Number, _
                                    0, _
                                    0, _
                                    THIS_FILE & "." & "GetRemoteSiteBatches", _
                                    Erl, _
                                    Err.Description, _
                                    True)
            ' Nothing tells the caller the query failed, unlike an empty collection meaning no
            ' pending batches.
            GetRemoteSiteBatches = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new transfer row through procAddAcisRTransfer and returns the TID actually used.
    ''' </summary>
    Public Function AddTid(strTID As String, _
                           eType As clsACITid.TransferType, _
                           nCacheNumber As Integer, _
                           strCentralSiteGUID As String, _
                           Optional bCompleted As Boolean = False, _
                           Optional ByRef lBatchID As Integer = 0) As String
        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()

            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("procAddAcisRTransfer", 0)

            ' A missing or empty TID is replaced with a freshly generated GUID, which is why
            ' callers should use the returned value.
            If String.IsNullOrEmpty(strTID) Then
                strTID = ACIServer.ACIGlobal.GenerateGuid()
            End If

            Using clsKDC As KcCommand = New KcCommand(oKDC)

                ' Each parameter sits in its own nested disposer so all seven exist when Execute
                ' runs in the innermost scope and are released in reverse order afterwards.
                Using clsKDP As KcParameter = New KcParameter(oKDC.AddParameter("strTID", strTID, 38, 0))
                    Using clsKDP2 As KcParameter = New KcParameter(oKDC.AddParameter("nTransferType", eType, 0, 0))
                        Using clsKDP3 As KcParameter = New KcParameter(oKDC.AddParameter("nCacheNumber", _
                                                                                         nCacheNumber, _
                                                                                         0, _
                                                                                         0))
                            ' The optional bCompleted argument is what the procedure receives as
                            ' bUploaded.
                            Using clsKDP4 As KcParameter = New KcParameter(oKDC.AddParameter("bUploaded", _
                                                                                             bCompleted, _
                                                                                             0, _
                                                                                             0))
                                ' New rows always start with BatchComplete False;
                                ' SetBatchCompleted changes it later.
                                Using clsKDP5 As KcParameter = New KcParameter(oKDC.AddParameter("bBatchComplete", _
                                                                                                 False, _
                                                                                                 0, _
                                                                                                 0))


                                    ' lBatchID is only read here, so its ByRef form does not
                                    ' change the caller's variable in this method.
                                    Using clsKDPRemoteSiteID As KcParameter = New KcParameter(oKDC.AddParameter("nRemoteSiteExternalBatchID", _
                                                                                         lBatchID, _
                                                                                         0, _
                                                                                         0))

                                        Using clsKDPCentralSiteGuid As KcParameter = New KcParameter(oKDC.AddParameter("strCentralSiteGUID", strCentralSiteGUID, 38, 0))
                                            oKDC.Execute(False)
                                        End Using

                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "AddTID", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        ' The TID is returned even when the insert failed and was only logged.
        Return strTID

    End Function

    ''' <summary>
    ''' True when the table holds any row at all, whatever its type or flags.
    ''' </summary>
    Public Function PendingRowsExist() As Boolean

        Try

            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKRS As IKdoLib.KdoRecordset = oKDB.OpenRecordset("SELECT COUNT(*) AS RecordCount FROM AcisRTransfer")
            Using clsKRS As KcRecordset = New KcRecordset(oKRS)
                ' The count is read as a short; any non-zero value, such as 3, returns True.
                If (oKRS.FieldValueShort(0) <> 0) Then
                    Return True
                Else
                    Return False
                End If
            End Using

        Catch ex As Exception
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "PendingRowsExist", _
                                         Erl, _
                                         Err.Description, _
                                         True)
            ' A failure is reported as False, which is the same as an empty table.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Stores the remote batch ID for one TID; unlike the other setters, nothing is logged.
    ''' </summary>
    Public Sub SetRemoteBatchID(strTID As String, lBatchID As Integer)

        Try
            Dim oKDB As IKdoLib.KdoDatabase = getKdoDatabase()
            Dim oKDC As IKdoLib.KdoCommand = oKDB.GetNewCommand("#", 10)
            Dim strSQL As String = "UPDATE " & TABLE_ACIS_R_TRANSFER & " SET "
            strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_REMOTESITE_EXTERNAL_BATCHID, lBatchID, oKDC)
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & oKDB.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_TID, strTID, oKDC)

            ' The SQL text is built before the disposer is created, so the command is wrapped only
            ' for execution and release.
            Using clsKDC As KdoComDisposer = New KdoComDisposer(oKDC)
                oKDC.Command = strSQL
                oKDC.Execute(False)
            End Using
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "SetRemoteBatchID", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the TIDs of all SharedScanProfile rows, regardless of their flags.
    ''' </summary>
    Public Function GetSharedScanProfileTid() As Microsoft.VisualBasic.Collection

        Try

            Dim nTransferType As Integer = TransferType.SharedScanProfile
            ' The numeric value of the enum member, 4, is written into the SQL text.
            Dim strSQL As String = "SELECT " & COL_R_TRANSFER_TID & " FROM " & TABLE_ACIS_R_TRANSFER & " WHERE " & COL_R_TRANSFER_TYPE & " = " & nTransferType.ToString
            Dim oKRS As IKdoLib.KdoRecordset = getKdoDatabase().OpenRecordset(strSQL)
            Using cKRS As KcRecordset = New KcRecordset(oKRS)
                GetSharedScanProfileTid = createCollectionOfValues(oKRS, COL_R_TRANSFER_TID)
            End Using

        Catch ex As Exception
            ' Errors are not logged here; an empty collection is returned instead, so callers
            ' cannot tell failure from no rows.
            GetSharedScanProfileTid = New Microsoft.VisualBasic.Collection
        End Try

    End Function

    Public Function GetDownloadFilesTid() As String

        ' The default empty string is what callers get for no row and for any failure, which is
        ' swallowed without logging.
        GetDownloadFilesTid = ""

        ' Not expected to return a collection of TIDs. The branch code should
        ' only delete the BatchGUID from the table after it has done all the
        ' downloads for the current batch.

        Try

            Dim nTransferType As Integer = TransferType.DownloadFiles
            Dim strSQL As String = "SELECT " & COL_R_TRANSFER_TID & " FROM " & TABLE_ACIS_R_TRANSFER & " WHERE " & COL_R_TRANSFER_TYPE & " = " & nTransferType.ToString
            Dim oKRS As IKdoLib.KdoRecordset = getKdoDatabase().OpenRecordset(strSQL)
            Using cKRS As KcRecordset = New KcRecordset(oKRS)
                ' Only the first DownloadFiles row is read; any others are ignored.
                If Not oKRS.EOF Then
                    GetDownloadFilesTid = oKRS.FieldValue(COL_R_TRANSFER_TID).ToString
                    oKRS.MoveNext()
                End If
            End Using

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Reads one field from each remaining row into a new collection, leaving the recordset at EOF.
    ''' </summary>
    Private Function createCollectionOfValues(ByVal oRS As IKdoLib.KdoRecordset, strFieldValue As String) As Microsoft.VisualBasic.Collection

        ' The collection is created before the Try so that on an error the values gathered so far
        ' are returned.
        Dim coll = New Microsoft.VisualBasic.Collection()

        Try

            While Not oRS.EOF
                ' Values are added without keys, so duplicates are kept in row order.
                coll.Add(oRS.FieldValue(strFieldValue))

                oRS.MoveNext()

            End While
        Catch ex As Exception
            ' On error
            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "createCollectionOfValues", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        Return coll

    End Function

    ''' <summary>
    ''' Creates the database object on first call and reopens it whenever it is found closed, so
    ''' every method can rely on an open connection.
    ''' </summary>
    Private Function getKdoDatabase() As IKdoLib.KdoDatabase

        Try

            If (m_oKdoDatabase Is Nothing) Then

                m_oKdoDatabase = New IKdoLib.KdoDatabase

                ' The activation setting is applied once, right after creation and before the
                ' first Open.
                m_oKdoDatabase.ActivatePassword = "<ACTIVATE_PASSWORD>"

            End If

            ' Checked on every call, so a connection closed elsewhere is reopened here rather than
            ' failing in the caller.
            If Not m_oKdoDatabase.IsOpen Then
                m_oKdoDatabase.Open()
            End If

        Catch ex As Exception

            ' On failure the object is released and cleared, so the next call starts over with a
            ' fresh instance.
            If (m_oKdoDatabase Is Nothing = False) Then
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDatabase)
                m_oKdoDatabase = Nothing
            End If

            Call ACIErrorString.LogError(Err.Number, _
                                         0, _
                                         0, _
                                         THIS_FILE & "." & "getKdoDatabase", _
                                         Erl, _
                                         Err.Description, _
                                         True)

        End Try

        ' Returns Nothing after a failure, so callers then fail inside their own Try and log a
        ' second error.
        Return m_oKdoDatabase

    End Function

    ''' <summary>
    ''' Builds the shared WHERE clause for completed transfers, including the leading " WHERE ".
    ''' </summary>
    Private Function GetWhereOfCompletedTIDs(strCentralSiteGUID As String, oKdoDb As IKdoLib.KdoDatabase, oKdoCmd As IKdoLib.KdoCommand, Optional strGuidPattern As String = "") As String
        Dim strCentralSiteGUIDSection As String = oKdoDb.FormatCommandFieldValue(TABLE_ACIS_R_TRANSFER, COL_R_TRANSFER_CentralSiteGUID, strCentralSiteGUID, oKdoCmd)
        ' Batch rows count as complete once BatchComplete is non-zero; every other type counts
        ' once Uploaded is non-zero; both branches require the same central site GUID.
        Dim strSQL As String = "(TransferType = " & TransferType.Batch & " And BatchComplete <> 0 And " _
            & strCentralSiteGUIDSection _
            & ") Or (TransferType <> " & TransferType.Batch & " And Uploaded <> 0 And " _
            & strCentralSiteGUIDSection _
            & ")"

        If Not String.IsNullOrEmpty(strGuidPattern) Then
            ' The pattern restricts the result to TIDs starting with "{" followed by the pattern,
            ' with single quotes doubled; for pattern AB the condition ends in TID LIKE '{AB%'.
            strSQL = "(" + strSQL + ") AND TID LIKE '{" & Replace(strGuidPattern, "'", "''") & "%'"
        End If

        ' The prefix is added last so the pattern branch can wrap the earlier condition in
        ' parentheses first.
        strSQL = " WHERE " & strSQL

        GetWhereOfCompletedTIDs = strSQL
    End Function

#Region "IDisposable Support"
    ' To detect redundant calls
    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag prevents the connection from being closed and released twice when Dispose is
        ' called more than once.
        If Not Me.disposedValue Then
            If disposing Then

                Try
                    If (m_oKdoDatabase Is Nothing = False) Then

                        ' Only an open connection is closed; the COM object is released either
                        ' way.
                        If m_oKdoDatabase.IsOpen Then
                            m_oKdoDatabase.Close()
                        End If
                        ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDatabase)
                        m_oKdoDatabase = Nothing

                    End If
                Catch ex As Exception
                    ' On error
                    Using log As KDBLog = New KDBLog
                        ' The error is written to the KDB log as well as to the error log, which
                        ' records it under the name Class_Terminate.
                        log.ErrorObjectLog(Err, Erl)
                    End Using
                    Call ACIErrorString.LogError(Err.Number, _
                                                      0, _
                                                      0, _
                                                      THIS_FILE & "." & "Class_Terminate", _
                                                      Erl, _
                                                      Err.Description, _
                                                      True)

                End Try

            End If

        End If
        ' Set even when disposing is False, so a later call does no cleanup.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime that cleanup already ran, so no finalizer needs to run for this
        ' instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
