' Provides helpers for inserting a batch. They pick a batch name not already used in the system
' database, register the batch's catalog row through a stored procedure and read back its external
' ID, look up an existing batch by GUID, stamp page counts and signatures in the batch database,
' shift stored times to local time, copy the batch file to the server, and undo a half-made insert
' during cleanup. System-database calls use commands from m_oKdoDbACSystem, while batch-database
' rows come from m_oBatchKdoDatabase filtered by AddBatchWhere. m_BatchInserterFlags steers the
' choices: Remote changes the naming suffix and the lookup procedure, and CreatedNewBatch with
' InsertingBatchCompleted decides whether cleanup deletes the batch. The batch-file copy and
' cleanup both expect m_oCreateInfo.lExternalBatchID to already hold the batch's ID. Most methods
' catch exceptions and pass them to DebugCode.LogError, but AddBatchCustomStorageString has no
' handler, so its errors reach the caller.
Option Explicit On

Imports Galtarix.Capture.DBCopy
Imports System.Runtime.Serialization.Formatters.Binary
Imports BatchExtractionACISLib.acisCommon
Imports BatchExtractionACISLib
Imports RENLETEC = Galtarix.RENLETEC
Imports Galtarix.RENLETEC
Imports Galtarix.ACWFLib
Imports Galtarix.CaptureDataObjects.Interop
Imports Galtarix.PrivateProfileData

Partial Friend Class BatchInserter
    Implements IDisposable

    ''' <summary>
    ''' Builds a candidate from the trimmed name and asks DoesBatchNameExist about it until the
    ''' answer is False. Each retry is rebuilt from the original name, so suffixes replace each
    ''' other instead of piling up. If "Scans" and "Scans~0001" both exist, the tries are "Scans",
    ''' then "Scans~0001", then "Scans~0002". On retries the original is cut so the candidate stays
    ''' within 128 characters, the width the catalog procedures use for strBatchName. If a check
    ''' throws, the exception is logged and the last candidate built is returned.
    ''' </summary>
    Private Function GetUniqueBatchName(strBatchName As String) As String
        Dim strBName As String = String.Empty

        Dim strOrigName As String
        Dim nextLbl As Integer

        Try
10:             nextLbl = 1

20:             strOrigName = Trim(strBatchName)

30:             strBName = Trim(strBatchName)

40:             Do While DoesBatchNameExist(strBName)
                Dim strFullLbl As String
                ' The "000#" format pads the counter to four digits, so 3 becomes "0003". From
                ' 10000 on it grows to five digits, and the Left cut still keeps the total at 128.
                strFullLbl = "~" & nextLbl.ToString("000#")

                ' In remote mode cm_strTmp follows the counter, so its length also comes out of
                ' the 128 characters left for the original name.
                If m_BatchInserterFlags.Remote Then
47:                     strFullLbl = strFullLbl & cm_strTmp
                End If

50:                 strBName = Left(strOrigName, 128 - Len(strFullLbl)) & strFullLbl

60:                 nextLbl = nextLbl + 1
            Loop
        Catch ex As Exception
            ' Erl reports the last numeric label passed (10 through 70), which shows which step
            ' was running when the failure was logged.
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.GetUniqueBatchName", Erl(), Err.Description, True)
        End Try

70:         Return strBName
    End Function

    Private Const SP_procDoesBatchNameExist As String = "procDoesBatchNameExist"
    ''' <summary>
    ''' Converts the procedure's BatchCount to Boolean, so any nonzero count means the name is taken
    ''' and zero means it is free. If the call fails, False is returned, which ends
    ''' GetUniqueBatchName's loop with the current candidate.
    ''' </summary>
    Private Function DoesBatchNameExist(strBatchName As String) As Boolean
        Dim bRetval As Boolean = False

        Try
            Dim oCommand As Galtarix.IKdoLib.KdoCommand = m_oKdoDbACSystem.GetNewCommand(SP_procDoesBatchNameExist, Galtarix.IKdoLib.CommandType.CMD_PROC)

            ' The Kc wrappers in nested Using blocks have Dispose called in reverse order of
            ' creation, even when the call throws, so command, parameter and recordset are
            ' released on every path.
            Using kCommand As New Galtarix.DBCopy.KcCommand(oCommand)
                Using kParam As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strBatchName", strBatchName, 128))
                    Dim oRS As Galtarix.IKdoLib.KdoRecordset = oCommand.OpenRecordset()
                    Using RS As New Galtarix.DBCopy.KcRecordset(oRS)
                        bRetval = oRS.FieldValueLong("BatchCount")
                    End Using
                End Using
            End Using
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.DoesBatchNameExist", Erl(), Err.Description, True)
        End Try

        Return bRetval
    End Function

#Region "Batch Record, BatchWhere"

    ''' <summary>
    ''' Used by GetBatchNameAndIDByGuid when not in remote mode.
    ''' </summary>
    Private Const SP_procGetBatchID As String = "procGetBatchID"
    Private Const SP_procAddBatchCatRecord As String = "procAddBatchCatRecord"

    ''' <summary>
    ''' Makes the name unique, then sends it with the other values to the catalog procedure.
    ''' lExternalBatchID and strBatchName are both ByRef, so the caller gets back the final name and
    ''' the ID the procedure produced. The sizes given to AddParameter cap each string: 128 for the
    ''' name, 38 for GUIDs, 32 for station and site names, and 254 for time-zone names. The received
    ''' date goes out under the parameter name dtReceivedDate. If anything fails, the exception is
    ''' logged and whatever lExternalBatchID holds is returned, normally the value passed in.
    ''' </summary>
    Private Function AddBatchCatRecord(ByRef lExternalBatchID As Integer, _
                                       ByRef strBatchName As String, _
                                       ByVal strClassName As String, _
                                       ByVal lBatchDefID As Integer, _
                                       ByVal lProcessID As Integer, _
                                       ByVal lState As Integer, _
                                       ByVal lPriority As Integer, _
                                       ByVal strStationID As String, _
                                       ByVal bContainsErrors As Boolean, _
                                       ByVal strBatchGUID As String, _
                                       ByVal dateCreate As Date, _
                                       ByVal lCreationTimeZone As Integer, _
                                       ByVal strCreationSiteGUID As String, _
                                       ByVal strCreationSiteName As String, _
                                       ByVal strCreationSiteTZName As String, _
                                       ByVal dateReceived As Date, _
                                       ByVal lReceivedTimeZone As Integer, _
                                       ByVal strReceivedSiteGUID As String, _
                                       ByVal strReceivedSiteName As String, _
                                       ByVal strReceivedSiteTZName As String, _
                                       ByVal lValProfileKey As Integer, _
                                       ByVal strOperatorID As String) As Integer


        Try
            ' Runs before the strBatchName parameter is added, so the procedure receives the
            ' unique name and not the one the caller supplied.
            strBatchName = GetUniqueBatchName(strBatchName)

            Dim tmpBatchCmd As Galtarix.IKdoLib.KdoCommand = m_oKdoDbACSystem.GetNewCommand(SP_procAddBatchCatRecord, Galtarix.IKdoLib.CommandType.CMD_PROC)

            Using kCommand As New Galtarix.DBCopy.KcCommand(tmpBatchCmd)
                ' The ID goes both ways: the caller's value is sent in, and the procedure's output
                ' is read back once Execute returns.
                Using kParam As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lExternalBatchID", lExternalBatchID, 0, Galtarix.IKdoLib.ParameterType.PARAM_INOUT))
                    Using kParam1 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strBatchName", strBatchName, 128))
                        Using kParam2 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strClassName", strClassName, 255))
                            Using kParam3 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lBatchDefID", lBatchDefID))
                                Using kParam4 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("dateCreate", dateCreate))
                                    Using kParam5 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lProcessID", lProcessID))
                                        Using kParam6 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lState", lState))
                                            Using kParam7 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lPriority", lPriority))
                                                Using kParam8 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strStationID", strStationID, 32))
                                                    Using kParam9 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("bContainsErrors", bContainsErrors))
                                                        Using kParam10 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strBatchGUID", strBatchGUID, 38))
                                                            Using kParam11 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lCreationTimeZone", lCreationTimeZone))
                                                                Using kParam12 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strCreationSiteGUID", strCreationSiteGUID, 38))
                                                                    Using kParam13 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strCreationSiteName", strCreationSiteName, 32))
                                                                        Using kParam14 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strCreationSiteTZName", strCreationSiteTZName, 254))
                                                                            Using kParam15 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("dtReceivedDate", dateReceived))
                                                                                Using kParam16 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lReceivedTimeZone", lReceivedTimeZone))
                                                                                    Using kParam17 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strReceivedSiteGUID", strReceivedSiteGUID, 38))
                                                                                        Using kParam18 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strReceivedSiteName", strReceivedSiteName, 32))
                                                                                            Using kParam19 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strReceivedSiteTZName", strReceivedSiteTZName, 254))
                                                                                                Using kParam20 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("lValProfileKey", lValProfileKey))
                                                                                                    Using kParam21 As New Galtarix.DBCopy.KcParameter(tmpBatchCmd.AddParameter("strOperatorID", strOperatorID, 289))
                                                                                                        tmpBatchCmd.Execute()
                                                                                                        ' Read while kParam is still inside its Using block,
                                                                                                        ' before its wrapper is disposed.
                                                                                                        lExternalBatchID = kParam.Value
                                                                                                    End Using
                                                                                                End Using
                                                                                            End Using
                                                                                        End Using
                                                                                    End Using
                                                                                End Using
                                                                            End Using
                                                                        End Using
                                                                    End Using
                                                                End Using
                                                            End Using
                                                        End Using
                                                    End Using
                                                End Using
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.AddBatchCatRecord", Erl(), Err.Description, True)
        End Try

        Return lExternalBatchID
    End Function

    Private Const SP_procGetAcisRTransfer As String = "procGetAcisRTransfer"
    ''' <summary>
    ''' Picks the procedure by mode and reads only the first returned row. Remote mode fills only
    ''' lBatchID, from RemoteSiteExternalBatchID, and leaves strBatchName and lBatchDefID untouched;
    ''' local mode fills all three. When no row comes back or the call fails, every ByRef argument
    ''' keeps what the caller put in, so callers can preset values to detect a miss.
    ''' </summary>
    Private Sub GetBatchNameAndIDByGuid(ByVal strBatchGUID As String, _
                                        ByRef lBatchID As Integer, _
                                        ByRef strBatchName As String, _
                                        ByRef lBatchDefID As Integer)
        Try
            Dim strProcName As String = String.Empty
            If m_BatchInserterFlags.Remote Then
                strProcName = SP_procGetAcisRTransfer
            Else
                strProcName = SP_procGetBatchID
            End If

            Dim oCommand As Galtarix.IKdoLib.KdoCommand = m_oKdoDbACSystem.GetNewCommand(strProcName, Galtarix.IKdoLib.CommandType.CMD_PROC)

            Using kCommand As New Galtarix.DBCopy.KcCommand(oCommand)
                Using kParam As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strBatchGUID", strBatchGUID, 38))
                    Dim oRS As Galtarix.IKdoLib.KdoRecordset = oCommand.OpenRecordset()
                    Using RS As New Galtarix.DBCopy.KcRecordset(oRS)
                        If Not oRS.EOF Then
                            If m_BatchInserterFlags.Remote Then
                                lBatchID = oRS.FieldValueLong("RemoteSiteExternalBatchID")
                            Else
                                lBatchID = oRS.FieldValueLong("ExternalBatchID")
                                strBatchName = oRS.FieldValueString("BatchName")
                                lBatchDefID = oRS.FieldValueLong("BatchDefID")
                            End If
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.GetBatchNameAndIDByGuid", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored AcisPUtil for this batch, overwrites it with the current
    ''' m_oUnlockInfo.lPageCount, marks it signed, and returns new minus old. For example, a stored
    ''' 40 with a current 55 returns 15, and a stored 0 returns 55. A positive stored count without
    ''' a signature raises error 22000, with text from resource "str22000". That error is caught and
    ''' logged, the row is not updated, and the function returns 0 because its result was never
    ''' assigned.
    ''' </summary>
    Private Function UpdatePageCount() As Integer
        Dim lPageCountDelta As Integer

        Try
            Dim strSQL As String
            Dim oRS As Galtarix.IKdoLib.KdoRecordset

30:             strSQL = "SELECT BatchID, AcisPUtil, AcisPUtilSignature FROM Batch " & AddBatchWhere(False, "Batch", Nothing)

40:             oRS = m_oBatchKdoDatabase.OpenRecordset(strSQL)

            Using rsPageCount As New Galtarix.DBCopy.KcRecordset(oRS)
50:                 lPageCountDelta = oRS.FieldValueLong("AcisPUtil")
                ' ##HACK  -- Added this test so we could put sample batches from Ascent into the system.
                If lPageCountDelta > 0 Then
                    ' Only a positive stored count needs a signature; a zero count goes straight
                    ' to the overwrite.
                    If Not CBool(oRS.FieldValue("AcisPUtilSignature")) Then
70:                         Err.Raise(22000, "", My.Resources.ResourceManager.GetString("str" & CStr(22000)))
                    End If
                End If
                ' The new count replaces the old one instead of being added to it; the change is
                ' reported only through the returned delta.
                oRS.FieldValue("AcisPUtil") = m_oUnlockInfo.lPageCount
                oRS.FieldValue("AcisPUtilSignature") = True

85:                 oRS.Update()
            End Using
            ' Adjust the delta for recalculations.
            UpdatePageCount = m_oUnlockInfo.lPageCount - lPageCountDelta

        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.UpdatePageCount", Erl(), Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' Marks every BatchPage row selected by AddBatchWhere as signed, saving each row before moving
    ''' to the next; with no matching rows the loop does nothing.
    ''' </summary>
    Private Sub SetPageSignatures()
        Try
            Dim strSQL As String
            Dim oRS As Galtarix.IKdoLib.KdoRecordset

10:             strSQL = "SELECT BatchID, PageID, PageSignature FROM BatchPage " & AddBatchWhere(False, "BatchPage", Nothing)

20:             oRS = m_oBatchKdoDatabase.OpenRecordset(strSQL)

            Using rsPage As New Galtarix.DBCopy.KcRecordset(oRS)
30:                 Do Until oRS.EOF
                    oRS.FieldValue("PageSignature") = True
50:                     oRS.Update()
60:                     oRS.MoveNext()
                Loop
            End Using
        Catch ex As Exception
            ' A nonempty Err.Source is kept in front, joined by ";", so the log shows both the
            ' error's origin and this method with its label.
            Dim strSource As String = "BatchInserter.SetPageSignatures (" & Erl() & ")"
            If Len(Err.Source) > 0 Then strSource = Err.Source & ";" & strSource
            DebugCode.LogError(Err.Number, 0, 0, strSource, Erl(), Err.Description, True)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Passes the caller's variable ByRef to ACIGlobal.ReleaseKdoObject; a failure there is logged
    ''' under the error's own source.
    ''' </summary>
    Private Sub CloseDatabase(ByRef oKdoDb As Galtarix.IKdoLib.KdoDatabase)
        Try
            ACIGlobal.ReleaseKdoObject(oKdoDb)
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, Err.Source, Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Rolls back only when a database object exists and a transaction is open, so any cleanup path
    ''' can call it; every exception is swallowed without logging.
    ''' </summary>
    Private Sub RollbackTransaction(ByRef oKdoDatabase As Galtarix.IKdoLib.KdoDatabase)
        Try
            If Not oKdoDatabase Is Nothing Then
                If oKdoDatabase.IsInTransaction Then
                    oKdoDatabase.RollbackTransaction()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Const SP_procAddBatchCustomStorageString As String = "#procAddBatchCSS"
    Private Const SP_procDeleteBatchCustomStorageString As String = "procDeleteBatchCSS"
    ''' <summary>
    ''' Deletes any existing entry with this name for the batch, then adds the new value, so the add
    ''' works as a replace. The value parameter is sized to the value's own length instead of a
    ''' fixed width. With no Try block, a failure in either call goes to the caller, and a failure
    ''' in the add comes after the old entry is already deleted.
    ''' </summary>
    Private Sub AddBatchCustomStorageString(lBatchID As Integer, strName As String, strValue As String)
        Dim Cmd As Galtarix.IKdoLib.KdoCommand

        Cmd = m_oKdoDbACSystem.GetNewCommand(SP_procDeleteBatchCustomStorageString, Galtarix.IKdoLib.CommandType.CMD_PROC)

        Using kCommand As New Galtarix.DBCopy.KcCommand(Cmd)
            ' Delete the named component first
            Using kParam As New Galtarix.DBCopy.KcParameter(Cmd.AddParameter("lExternalBatchID", lBatchID, 0, Galtarix.IKdoLib.ParameterType.PARAM_IN))
                Using kParam2 As New Galtarix.DBCopy.KcParameter(Cmd.AddParameter("strName", strName, 255))
                    Cmd.Execute()
                End Using
            End Using
        End Using

        ' Cmd is reused for the add; the delete's command wrapper was already disposed when its
        ' Using block ended.
        Cmd = m_oKdoDbACSystem.GetNewCommand(SP_procAddBatchCustomStorageString, Galtarix.IKdoLib.CommandType.CMD_SPROC)
        Using kCommand As New Galtarix.DBCopy.KcCommand(Cmd)
            Using kParam As New Galtarix.DBCopy.KcParameter(Cmd.AddParameter("lExternalBatchID", lBatchID, 0))
                Using kParam2 As New Galtarix.DBCopy.KcParameter(Cmd.AddParameter("strName", strName, 255))
                    Using kParam3 As New Galtarix.DBCopy.KcParameter(Cmd.AddParameter("strValue", strValue, Len(strValue)))
                        Cmd.Execute()
                    End Using
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Each database close has its own Try, so a failure closing the batch database does not stop
    ''' the source database from closing. The batch is removed from the system only when this
    ''' inserter created it, a nonzero external ID exists, and the insert was not marked complete,
    ''' so a finished batch survives cleanup. Semaphores are set to Nothing after disposal, so a
    ''' second call skips them.
    ''' </summary>
    Public Sub InsertBatchCleanUp()
        Try
            CloseDatabase(m_oBatchKdoDatabase)
        Catch ex As Exception
        End Try

        Try
            CloseDatabase(m_oKdoDbSource)
        Catch ex As Exception
        End Try

        If m_BatchInserterFlags.CreatedNewBatch Then
            If Not m_oCreateInfo.lExternalBatchID = 0 Then
                If Not m_BatchInserterFlags.InsertingBatchCompleted Then
                    RemoveBatchFromSystem()
                End If
            End If
        End If

        CleanUpLocalTemp()

        If Not m_oBatchSemaphore Is Nothing Then
            m_oBatchSemaphore.Dispose()
            m_oBatchSemaphore = Nothing
        End If

        If Not m_oAcisBatchSemaphore Is Nothing Then
            m_oAcisBatchSemaphore.Dispose()
            m_oAcisBatchSemaphore = Nothing
        End If

    End Sub


    ''' <summary>
    ''' The target file name is m_oCreateInfo.lExternalBatchID run through Convert2HexStr with
    ''' ".MDB" appended, and it goes in the batchdb folder under GetAcServerPath. That path is
    ''' joined by plain concatenation, so it must end with a separator, and the ID must be set
    ''' before this runs.
    ''' </summary>
    Private Sub CopyBatchFileToAscent()
        Dim strFileName, strSourceFilePath, strTargetFilePath As String

        Try
30:             strFileName = Convert2HexStr(m_oCreateInfo.lExternalBatchID) & ".MDB"

70:             strSourceFilePath = UploadedBatchDataFilePath

            strTargetFilePath = GetAcServerPath() & "batchdb\" & strFileName
            ACIFileHelper.CopyFile(strSourceFilePath, strTargetFilePath)

        Catch ex As Exception
            Dim strSource As String = "BatchInserter.CopyBatchFileToAscent (" & Erl() & ")"
            If Len(Err.Source) > 0 Then strSource = Err.Source & ";" & strSource
            DebugCode.LogError(Err.Number, 0, 0, strSource, Erl(), Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Upper-casing before a binary compare makes the test case-blind, so "a.mdb" and "a.MDB" both
    ''' match; any other extension text gives False.
    ''' </summary>
    Private Function IsBatchMdbFile(strFilePath As String) As Boolean
        Dim strExt As String

        strExt = UCase(ACIFileHelper.FileExtensionFromPath(strFilePath))

        Return StrComp(strExt, "MDB", CompareMethod.Binary) = 0

    End Function

    ''' <summary>
    ''' Returns the local working path of the file in either case. The copy from m_strBatchFolder
    ''' happens only when LocalCache is off; when it is on, the file is expected to be in the local
    ''' folder already. Both folder strings are joined directly to the file name, so each needs a
    ''' trailing separator.
    ''' </summary>
    Private Function CopyLocalCache(strFileName As String) As String
        Dim strLocalFolderPath As String
        Dim strSourcePath, strDestPath As String

        strLocalFolderPath = GetLocalWorkingFolder()

        If Not m_BatchInserterFlags.LocalCache Then
            strSourcePath = m_strBatchFolder & strFileName
            strDestPath = strLocalFolderPath & strFileName
            ACIFileHelper.CopyFile(strSourcePath, strDestPath)
        End If

        Return strLocalFolderPath & strFileName
    End Function

    ''' <summary>
    ''' Compares the major number first and checks the minor only on a tie. With the source at 7.5,
    ''' a target of 7.0 gives True, 8.0 gives False, and 7.5 gives True because the minor test is
    ''' inclusive. The ByRef arguments are only read.
    ''' </summary>
    Private Function SourceBatchIsAtLeastVersion(ByRef nMajor As Integer, ByRef nMinor As Integer) As Boolean
        If m_oCreateInfo.nAscentMajor > nMajor Then
            Return True
        Else
            If m_oCreateInfo.nAscentMajor = nMajor Then
                If m_oCreateInfo.nAscentMinor >= nMinor Then Return True
            End If
        End If
        Return False
    End Function

    Private Function SourceBatchIsCurrentVersion() As Boolean
        Dim nMajor As Integer
        Dim nMinor As Integer

        nMajor = RENLETEC.Configuration.AscentInfo.FileVersionMajor
        ' The minor number is divided by 10, and CInt rounds halves to even: 50 gives 5, 45 gives
        ' 4 and 55 gives 6.
        nMinor = CInt(RENLETEC.Configuration.AscentInfo.FileVersionMinor / 10)

        Return SourceBatchIsAtLeastVersion(nMajor, nMinor)
    End Function

    ''' <summary>
    ''' Runs only for ABF and ARC batch files whose m_tRecFile.Version is at least 3. It converts
    ''' the batch row's CreateDateTime and each BatchStatistics row's StartDateTime and EndDateTime
    ''' with TimeZone.ToLocalTime. That call treats the parsed values as UTC, and the results are
    ''' written back as text in the current culture's format. Empty fields are skipped. Each call
    ''' shifts whatever is stored, so a second call would move the times again.
    ''' </summary>
    Private Sub LocalizeBatchTimes()
        Dim strTime As String
        Dim rs As Galtarix.IKdoLib.KdoRecordset
        Dim tz As TimeZone

        ' ABF and ARC share an empty case so they fall through to the work below; every other type
        ' leaves at once.
        Select Case BatchFileType
            Case BatchFileTypeEnum.ABF, BatchFileTypeEnum.ARC
            Case Else
                Exit Sub
        End Select

        If m_tRecFile.Version < 3 Then Exit Sub

        tz = TimeZone.CurrentTimeZone

        rs = GetBatchRow()

        Using KcRecorset As New Galtarix.DBCopy.KcRecordset(rs)
            ' The batch row is saved only when CreateDateTime had text; otherwise no Update is
            ' issued.
            rs.Edit()

            strTime = rs.FieldValueString("CreateDateTime")
            If Len(strTime) > 0 Then
                strTime = tz.ToLocalTime(CDate(strTime)).ToString
                rs.FieldValue("CreateDateTime") = strTime
                rs.Update()
            End If
        End Using

        rs = m_oBatchKdoDatabase.OpenTable("BatchStatistics")

        Using KcRecorset As New Galtarix.DBCopy.KcRecordset(rs)
            Do Until rs.EOF
                rs.Edit()

                strTime = rs.FieldValueString("StartDateTime")
                If Len(strTime) > 0 Then
                    strTime = tz.ToLocalTime(CDate(strTime)).ToString
                    rs.FieldValue("StartDateTime") = strTime
                End If

                strTime = rs.FieldValueString("EndDateTime")
                If Len(strTime) > 0 Then
                    strTime = tz.ToLocalTime(CDate(strTime)).ToString
                    rs.FieldValue("EndDateTime") = strTime
                End If

                ' Each statistics row is saved even when both time fields were empty, and then the
                ' loop advances.
                rs.Update()
                rs.MoveNext()
            Loop
        End Using

    End Sub
End Class
