' Copies a batch's creation data into the receiving system and removes a batch from it again, all
' working on the shared m_oCreateInfo and m_oUnlockInfo state of the partial BatchInserter class.
' FillBatchCreationParameters reads the source Batch row into m_oCreateInfo, choosing fields by
' the source batch version. ImportBatchCatData then adds page, document, routing and custom-string
' values from the batch catalog XML. StatisticsInsert and CalculateActualPages work against the
' inserted batch using m_oCreateInfo.lExternalBatchID, which must already be set.
' RemoveBatchFromSystem undoes an insert in stages, and CleanUpLocalTemp deletes the per-transfer
' working folder.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports BCDBCom
Imports System.IO
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.ACWFLib
Imports Galtarix.KfxFileSys
Imports System.Xml
Imports Galtarix.KfxCollection
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.AbsDB
Imports Galtarix.PrivateProfileData
Imports AdminDataSubstitutionCom
Imports Galtarix.BCDBCom

Imports Galtarix.Capture.ReportingCom

Partial Class BatchInserter
    Implements IDisposable

    ''' <summary>
    ''' Quoted colons keep a literal ':' whatever the culture's time separator is, and HH gives a
    ''' 24-hour clock, so the stored text has one fixed layout.
    ''' </summary>
    Private Const cm_strUNIVERSAL_DATETIME_FORMAT As String = "yyyy-MM-dd HH':'mm':'ss"
    Private Const SP_PROCBATCH As String = "qryBatch_FromID"
    Private Const SP_procDeleteBatch As String = "procDeleteBatch"

    ''' <summary>
    ''' Each cleanup stage has its own Try so that a failure in one stage does not skip the stages
    ''' after it. Only the final stored-procedure stage reports its error, through
    ''' m_Messages.ErrorMsg.
    ''' </summary>
    Private Sub RemoveBatchFromSystem()
        Dim lExternalBatchID As Integer
        Dim strExternalBatchID As String

        lExternalBatchID = m_oCreateInfo.lExternalBatchID
        ' Disk folders are named by the 8-digit hex form of the external ID, so ID 255 maps to
        ' folder 000000FF.
        strExternalBatchID = Convert2HexStr(lExternalBatchID)

        Try
            m_oKdoDbACSystem.DeleteBatch(lExternalBatchID)
        Catch ex As Exception
        End Try

        '----------------------
        ' Remove directories on disk
        '----------------------
        Try
            Dim oFolder As Folder
            Dim oKrf As KfxRobustFilesystem

            oFolder = New Folder
            oKrf = New KfxRobustFilesystemClass

            ' Len returns a nonzero count for a non-empty path, which VB treats as True. An empty
            ' image directory skips all folder removal.
            If Len(m_oCreateInfo.strImageDir) Then
                oFolder.Path = m_oCreateInfo.strImageDir
                If oFolder.DriveType > 1 Then
                    ' Each PushDir is paired with a PopDir so that the next sibling folder (the
                    ' .OCR and .PDF variants) is resolved from the image directory again.
                    oFolder.PushDir(strExternalBatchID)
                    If oKrf.DirectoryExists(oFolder.Path, False) Then
                        oKrf.RemoveDirectory(oFolder.Path, True)
                    End If
                    oFolder.PopDir()

                    oFolder.PushDir(strExternalBatchID & ".OCR")
                    If oKrf.DirectoryExists(oFolder.Path, False) Then
                        oKrf.RemoveDirectory(oFolder.Path, True)
                    End If
                    oFolder.PopDir()

                    oFolder.PushDir(strExternalBatchID & ".PDF")
                    If oKrf.DirectoryExists(oFolder.Path, False) Then
                        oKrf.RemoveDirectory(oFolder.Path, True)
                    End If
                    oFolder.PopDir()
                End If
            End If

        Catch ex As Exception
        End Try


        Try
            ' Statistics rows are only deleted for source batches of version 6.0 or later.
            If SourceBatchIsAtLeastVersion(6, 0) Then
                Dim oStats As New Stats
                oStats.DeleteBatchStats(lExternalBatchID)
            End If

        Catch ex As Exception
        End Try


        Try
            Dim oSPCommand As KdoCommand

            oSPCommand = m_oKdoDbACSystem.GetNewCommand(SP_procDeleteBatch, CType(5, Galtarix.IKdoLib.CommandType))
            Using oKdoCommand As New KcCommand(oSPCommand)
                Using oKdoParameter As New KcParameter(oSPCommand.AddParameter("lExternalBatchID", lExternalBatchID, 0, CType(0, Galtarix.IKdoLib.ParameterType)))
                    oSPCommand.Execute(False)
                End Using
            End Using

        Catch ex As Exception
            ' Inside a Catch, VB's Err object reflects the caught exception, so its description
            ' and number describe the stored-procedure failure.
            m_Messages.ErrorMsg = Err.Description & "(" & Err.Number & ")"
        End Try
    End Sub

    ''' <summary>
    ''' The result is memoized in m_strLocalWorkingFolder, so the LocalCache flag in effect on the
    ''' first call decides the folder for the rest of the object's life. With a local cache, the
    ''' batch folder itself is used. Otherwise a per-transfer folder named by m_strTID is placed
    ''' under the local path.
    ''' </summary>
    Private Function GetLocalWorkingFolder() As String
        Dim strFolder As String

        If Len(m_strLocalWorkingFolder) Then
            Return m_strLocalWorkingFolder
        End If

        If m_BatchInserterFlags.LocalCache Then
            strFolder = m_strBatchFolder
        Else
            strFolder = ACIFileHelper.PathFix(AscentInfo.LocalPath) & m_strTID & "\"
        End If

        m_strLocalWorkingFolder = strFolder

        Return m_strLocalWorkingFolder
    End Function

    ''' <summary>
    ''' The folder is removed only when LocalCache is off, because with the flag on
    ''' GetLocalWorkingFolder returns the batch folder itself, and removing it would delete the
    ''' batch.
    ''' </summary>
    Private Sub CleanUpLocalTemp()
        Dim strFolder As String

        Try
            If Not m_BatchInserterFlags.LocalCache Then
                strFolder = GetLocalWorkingFolder()
                ACIFileHelper.RemoveDir(strFolder)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function Convert2HexStr(ByVal lID As Integer) As String
        ' Hex gives an unpadded string. Prefixing eight zeros and keeping the rightmost 8
        ' characters pads it, so 4660 becomes "1234" and then "00001234". Negative IDs already
        ' yield 8 hex digits.
        Return Right("00000000" & Hex(lID), 8)
    End Function


    ''' <summary>
    ''' An unlocked state is reported as an error state. Every other state passes through unchanged.
    ''' </summary>
    Private Function GetModifiedBatchState() As Integer

        If m_oUnlockInfo.lState = AciBatchStates.kBatchStateUnlocked Then
            Return AciBatchStates.kBatchStateError
        End If

        Return m_oUnlockInfo.lState
    End Function


    Private Sub LocalCache(ByVal strCache As String)
        m_BatchInserterFlags.LocalCache = False
        ' This is a case-insensitive substring test, so a cache string of "\\SRV01\Share" matches
        ' computer name "srv01". A name that is a prefix of a longer one, such as "SRV1" inside
        ' "SRV10", also matches.
        If InStr(1, LCase(strCache), LCase(m_strComputerName)) > 0 Then
            m_BatchInserterFlags.LocalCache = True
        End If
    End Sub

    Private Sub FillBatchCreationParameters(ByVal bForceAscentImgDir As Boolean)
        Using oKDBLog As New KDBLog
            Dim oNow As Date
            Dim oTimeZone As TimeZoneInfo
            Dim oKdoRs As KdoRecordset

            Try
                ' For sources older than 5.5, defaults are set first because the Batch row has no
                ' such columns. Sources at 5.5 or later overwrite these fields from the row
                ' further down.
                If Not SourceBatchIsAtLeastVersion(5, 5) Then
                    m_oCreateInfo.lValProfileKey = 0
                    m_oCreateInfo.strBatchGUID = ACIGlobal.GenerateGuid
                    m_oCreateInfo.lCreationTimeZone = 0
                    m_oCreateInfo.strCreationSiteGUID = ""

                    '440.3
                    m_oCreateInfo.strCreationSiteName = _
                        Replace(ErrorCodes.LookupLogMessage(1001), "%1", CStr(CInt(ServerMain.SiteInfo.SiteID)))
                    m_oCreateInfo.strCreationSiteTZName = ""
                End If

                oNow = Now()

                m_oCreateInfo.dateReceived = oNow
                m_oCreateInfo.strReceivedSiteGUID = ServerMain.SiteInfo.SiteGUID
                m_oCreateInfo.strReceivedSiteName = ServerMain.SiteInfo.SiteName
                oTimeZone = TimeZoneInfo.Local

                ' BaseUtcOffset ignores daylight saving, and the sign is flipped: a zone at UTC+1
                ' stores -60, and one at UTC-5 stores 300.
                m_oCreateInfo.lReceivedTimeZone = CInt(-oTimeZone.BaseUtcOffset.TotalMinutes())
                m_oCreateInfo.strReceivedSiteTZName = oTimeZone.StandardName

                oKdoRs = m_oKdoDbSource.OpenRecordset("SELECT * FROM Batch")
                Using New KcRecordset(oKdoRs)
                    With oKdoRs
                        ' Routing state and image retention come from the Batch row only for
                        ' sources at 7.0 or later. Older sources leave m_oUnlockInfo as it was
                        ' before this call.
                        If SourceBatchIsAtLeastVersion(7, 0) Then
                            m_oUnlockInfo.lProcessID = .FieldValueLong("NextSiteProcessID")
                            m_oUnlockInfo.lState = .FieldValueShort("NextSiteState")
                            m_oUnlockInfo.lQueueID = .FieldValueLong("QueueID")
                            m_BatchInserterFlags.RetainImages = .FieldValue("RetainImages")
                        End If

                        ' The process UniqueID is looked up only for sources older than 8.0.
                        ' Version 7 matches on the original process and published batch
                        ' definition, and earlier versions match on ProcessID alone.
                        If Not SourceBatchIsAtLeastVersion(9, 0) Then
                            Dim oKdoRsSub As KdoRecordset
                            Dim strSQL As String

                            If Not SourceBatchIsAtLeastVersion(8, 0) Then
                                If SourceBatchIsAtLeastVersion(7, 0) Then
                                    strSQL = "SELECT UniqueID FROM Processes WHERE " &
                                      "OriginalProcessID=" & m_oKdoDbSource.FormatValue("Processes", "OriginalProcessID", m_oUnlockInfo.lProcessID) & " AND " &
                                      "PublishedBatchDefID=" & m_oKdoDbSource.FormatValue("Processes", "PublishedBatchDefID", .FieldValue("BatchDefID"))
                                Else
                                    strSQL = "SELECT UniqueID FROM Process WHERE ProcessID=" & m_oKdoDbSource.FormatValue("Processes", "ProcessID", m_oUnlockInfo.lProcessID)
                                End If

                                oKdoRsSub = m_oKdoDbSource.OpenRecordset(strSQL)
                                Using New KcRecordset(oKdoRsSub)
                                    m_oUnlockInfo.strProcessUniqueID = oKdoRsSub.FieldValueString("UniqueID")
                                End Using
                            End If

                        End If

                        m_oCreateInfo.strBatchName = .FieldValueString("Name")
                        m_oCreateInfo.lOldBatchID = .FieldValueLong("BatchID")
                        m_oCreateInfo.strBatchClassName = ""
                        ' ACIS stuff
                        m_oCreateInfo.lOldPubBatchClassId = .FieldValueLong("BatchDefID")
                        m_oCreateInfo.strBatchDesc = .FieldValueString("Description")
                        m_oCreateInfo.lPriority = .FieldValueLong("Priority")
                        m_oCreateInfo.lExpectedPages = .FieldValueLong("ExpectedPages")
                        m_oCreateInfo.lExpectedDocs = .FieldValueLong("ExpectedDocs")
                        m_oCreateInfo.lPagesPerDoc = .FieldValueLong("FixedPageOverride")
                        m_oCreateInfo.bContainsErrors = .FieldValue("ContainsErrors")
                        m_oCreateInfo.dtmCreationDate = .FieldValue("CreateDateTime")
                        m_oCreateInfo.strScanStationID = ""
                        m_oCreateInfo.strScanUserID = ""
                        m_oCreateInfo.lReserved01 = 0
                        m_oCreateInfo.strBatchReferenceID = .FieldValueString("BatchReferenceID")
                        m_oCreateInfo.strCreateUserID = .FieldValueString("CreateUserID")

                        If SourceBatchIsAtLeastVersion(11, 2) Then
                            m_oCreateInfo.strScannerModel = .FieldValueString("ScannerModel")
                            m_oCreateInfo.strScannerManufacturer = .FieldValueString("ScannerManufacturer")
                        End If

                        ' When forced, the image directory points at the server's Images folder
                        ' instead of the directory recorded in the source row.
                        If bForceAscentImgDir = False Then
                            m_oCreateInfo.strImageDir = .FieldValueString("ImageDir")
                        Else
                            ' concatenate with 'images' extension so batch can be kept in es batch webview
                            ' (with same logic as the post Ascent batch webview uses to list ready for export batches)
                            m_oCreateInfo.strImageDir = GetAcServerPath() & "Images"
                        End If

                        If SourceBatchIsAtLeastVersion(5, 5) Then
                            m_oCreateInfo.lValProfileKey = .FieldValueLong("ValProfileKey")
                            m_oCreateInfo.strBatchGUID = .FieldValueString("BatchGUID")
                            m_oCreateInfo.lCreationTimeZone = .FieldValueLong("CreationTimeZone")
                            m_oCreateInfo.strCreationSiteGUID = .FieldValueString("CreationSiteGUID")
                            m_oCreateInfo.strCreationSiteName = .FieldValueString("CreationSiteName")
                            m_oCreateInfo.strCreationSiteTZName = .FieldValueString("CreationSiteTZName")
                            'QC41373 If old ascent batch used ticks in ValProfileKey, use ID 0
                            If m_oCreateInfo.lValProfileKey >= 1500000000 And m_oCreateInfo.lValProfileKey <= Int32.MaxValue Then
                                m_oCreateInfo.lValProfileKey = 0
                            End If
                        End If

                        .Close()
                    End With
                End Using

                If SourceBatchIsAtLeastVersion(8, 0) Then
                    ' This lookup uses m_oCreateInfo.strBatchDefGUID, which this method does not
                    ' set, so it must be filled before this call.
                    m_oCreateInfo.lBatchClassId = LookupBatchDefIDByBatchDefGuid(m_oCreateInfo.strBatchDefGUID)
                End If

                If SourceBatchIsAtLeastVersion(11, 2) Then
                    Dim oKdoRsStats As KdoRecordset = m_oKdoDbSource.OpenRecordset("SELECT * FROM BatchStatistics WHERE ProcessID=2")
                    Using New KcRecordset(oKdoRsStats)
                        ' QC counts as processed when at least one BatchStatistics row with
                        ' ProcessID 2 exists, meaning the recordset is not at EOF.
                        m_oCreateInfo.bQCProcessed = Not (oKdoRsStats.EOF)
                    End Using
                End If

                ' Script Reader testing; different batch GUIDs make the batch undeletable on Scan/ES
                If ScriptTest Then
                    ' Under script testing, the GUID is replaced by the transfer ID and the name
                    ' by the first 31 characters of a fresh GUID, so repeated runs do not collide
                    ' with earlier batches.
                    If BatchFileType = BatchFileTypeEnum.Current_BatchMdb Then
                        m_oCreateInfo.strBatchGUID = m_strTID
                        m_oCreateInfo.strBatchName = Left(ACIGlobal.GenerateGuid(), 31)
                    End If
                End If

                'ACIS-974
                With m_oCreateInfo
                    oKDBLog.VariableLog("m_oCreateInfo.lValProfileKey", .lValProfileKey)
                    oKDBLog.VariableLog("m_oCreateInfo.strBatchGUID", .strBatchGUID)
                    oKDBLog.VariableLog("m_oCreateInfo.lCreationTimeZone", .lCreationTimeZone)
                    oKDBLog.VariableLog("m_oCreateInfo.strCreationSiteGUID", .strCreationSiteGUID)
                    oKDBLog.VariableLog("m_oCreateInfo.strCreationSiteName", .strCreationSiteName)
                    oKDBLog.VariableLog("m_oCreateInfo.strCreationSiteTZName", .strCreationSiteTZName)
                    oKDBLog.VariableLog("m_oCreateInfo.dateReceived", .dateReceived)
                    oKDBLog.VariableLog("m_oCreateInfo.strReceivedSiteGUID", .strReceivedSiteGUID)
                    oKDBLog.VariableLog("m_oCreateInfo.strReceivedSiteName", .strReceivedSiteName)
                    oKDBLog.VariableLog("m_oCreateInfo.lReceivedTimeZone", .lReceivedTimeZone)
                    oKDBLog.VariableLog("m_oCreateInfo.strReceivedSiteTZName", .strReceivedSiteTZName)
                End With

            Catch ex As Exception
                ' Erl() reports the most recent numeric line label reached. This method has none,
                ' so failures here are logged without a useful line position.
                DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.FillBatchCreationParameters", Erl(), Err.Description, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The statistics row is inserted first so its StatisticsID can then be written into the batch
    ''' row's CurStatistics. Reversing the order would leave no ID to link.
    ''' </summary>
    Private Sub StatisticsInsert()
        Try
            Dim uploadedStats As DateTime
            Dim lStatisticsID As Integer
            Dim oKdoRs As KdoRecordset

            Dim strTemp As String
            strTemp = m_tRecFile.UploadedDateTime
            uploadedStats = Galtarix.RENLETEC.KfxDateTimeParser.TryParse(Trim(strTemp))

            oKdoRs = m_oBatchKdoDatabase.OpenTableForInsert("BatchStatistics")
            Using New KcRecordset(oKdoRs)
                With oKdoRs
                    .AddNew()
                    ' The ID is read right after AddNew, before Update, so this depends on the
                    ' recordset exposing the new key at that point.
                    lStatisticsID = .FieldValueLong("StatisticsID")
                    .FieldValue("BatchID") = m_oCreateInfo.lExternalBatchID
                    .FieldValue("UserID") = m_strStationID
                    .FieldValue("StationID") = m_strStationID

                    ' One data architecture stores the start time as text in the universal format.
                    ' Others store a UTC value shifted by GetDbTimeOffset minutes.
                    If m_oBatchKdoDatabase.Dbms.GetDataArchitecture = CType(1, KfxDbmsType) Then
                        .FieldValue("StartDateTime") = uploadedStats.ToString(cm_strUNIVERSAL_DATETIME_FORMAT)
                    Else
                        .FieldValue("StartDateTime") = uploadedStats.ToUniversalTime.AddMinutes(GetDbTimeOffset)
                    End If

                    .FieldValue("ProcessID") = CType(15000, AbsProcessID)
                    .Update()
                    .Close()
                End With
            End Using

            oKdoRs = GetBatchRow()
            Using New KcRecordset(oKdoRs)
                With oKdoRs
                    .Edit()
                    .FieldValue("CurStatistics") = lStatisticsID
                    .Update()
                    .Close()
                End With
            End Using
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.StatisticsInsert", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' The numeric labels such as "100:" are VB line labels. Erl() reports the last one reached, so
    ''' the logged error shows how far the import got.
    ''' </summary>
    Private Sub ImportBatchCatData(ByVal lBatchID As Integer)

        Using oKDBLog As New KDBLog

            Try
22:
                Dim oCustomStringStorages As Microsoft.VisualBasic.Collection
                Dim strLocalBatchFolder As String
                strLocalBatchFolder = GetLocalWorkingFolder()

25:
                Dim readCatXML As New BatchCatalogXml

100:
                ' Without a local cache the catalog is first copied into the working folder,
                ' because ReadXML reads from that folder.
                If m_BatchInserterFlags.LocalCache = False Then
105:
                    readCatXML.CopyLocal(m_strBatchFolder, strLocalBatchFolder)
                End If

110:
                readCatXML.ReadXML(lBatchID, strLocalBatchFolder)

120:
                m_oCreateInfo.lActualPages = readCatXML.ActualPages

130:
                m_oCreateInfo.lActualDocs = readCatXML.ActualDocs

140:
                m_oCreateInfo.lInternalFlags = readCatXML.InternalFlags
150:
                m_oCreateInfo.strDescription = readCatXML.Description
                ' Store 440.1 values during create ACIS batch event.
155:
                m_oCreateInfo.lReserved01 = readCatXML.Reserved01
                m_oCreateInfo.lReleasedDocs = readCatXML.RelesedDocs
                m_oCreateInfo.lReleasedPages = readCatXML.RelesedPages
                m_oCreateInfo.strScanUserID = readCatXML.ScanUserID
                m_oCreateInfo.strScanStationID = readCatXML.ScanStationID

160:
                m_oUnlockInfo.strNextSiteGUID = readCatXML.NextSiteGUID

165:
                m_oUnlockInfo.strNextSiteName = readCatXML.NextSiteName
                ' The routing target is logged so the destination chosen from the XML can be
                ' traced.
                oKDBLog.StringLog("Route to " & m_oUnlockInfo.strNextSiteName & " based on XML")
175:
                oCustomStringStorages = readCatXML.CustomStringStorages

180:
                AddBatchCustomStringStorages(lBatchID, oCustomStringStorages)

            Catch ex As Exception
                DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.ImportBatchCatData", Erl(), Err.Description, True)

            End Try
        End Using
    End Sub
    ''' <summary>
    ''' A Nothing or empty collection adds nothing and raises no error. An item that is not a
    ''' BatchCustomStorageRow throws on the typed loop variable, is logged, and stops the remaining
    ''' items.
    ''' </summary>
    Private Sub AddBatchCustomStringStorages(ByVal lBatchID As Integer, ByVal oCollection As Microsoft.VisualBasic.Collection)
        Dim oBatchCustomStorageRow As BatchCustomStorageRow
        Try
25:
            If oCollection IsNot Nothing Then
                If oCollection.Count > 0 Then

30:
                    For Each oBatchCustomStorageRow In oCollection
40:
                        AddBatchCustomStorageString(lBatchID, oBatchCustomStorageRow.Name, oBatchCustomStorageRow.Value)
                    Next

                Else
                    'purposely left blank
                    'This is an error condition because we expect records that come from CAT files 100% of the time.
                    'However, we don't want to return this problem to the calling program,
                    'because it just complicates a situation that is difficult enough to diagnose
                    'as it is.
                End If
            Else
                'purposely left blank
                'This is an error condition because we expect records that come from CAT files 100% of the time.
                'However, we don't want to return this problem to the calling program,
                'because it just complicates a situation that is difficult enough to diagnose
                'as it is.
            End If
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.AddBatchCustomStringStorages (" & Erl() & ")", Erl(), Err.Description, True)
        End Try
    End Sub

    Private Sub CalculateActualPages()

        Dim strCommandPart As String
        Dim strCmd As String
        Dim oKdoRs As KdoRecordset

        Try
            ' The count is stored in m_oUnlockInfo.lPageCount. With AddBatchWhere(False,
            ' "BatchPage") and external ID 42, the full query ends " WHERE BatchPage.BatchID =
            ' 42".
            strCommandPart = "SELECT Count(PageID) AS ActualPages FROM BatchPage "
            strCmd = strCommandPart & AddBatchWhere(False, "BatchPage")

40:
            oKdoRs = m_oBatchKdoDatabase.OpenRecordset(strCmd)
            Using New KcRecordset(oKdoRs)
50:
                m_oUnlockInfo.lPageCount = oKdoRs.FieldValueLong("ActualPages")
            End Using
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.CalculateActualPages (" & Erl() & ")", Erl(), Err.Description, True)
        End Try


    End Sub

    ''' <summary>
    ''' Each row's first column is used as both key and value, giving a set of distinct strings.
    ''' Dictionary.Add throws on a duplicate key, which is caught and logged, so the dictionary
    ''' returned then holds only the rows read before the duplicate.
    ''' </summary>
    Private Function GetCollection(ByVal oKdoRecodset As KdoRecordset) As Dictionary(Of String, String)
        Dim oDictionary As Dictionary(Of String, String)

        oDictionary = New Dictionary(Of String, String)

        Try
12:
15:
            With oKdoRecodset
20:
                Do While Not .EOF
30:
                    oDictionary.Add(.FieldValue(0), .FieldValue(0))
                    .MoveNext()
                Loop
40:
            End With
        Catch ex As Exception
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.GetCollection", Erl(), Err.Description, True)
        End Try

50:
        Return oDictionary
    End Function

    ''' <summary>
    ''' The returned recordset comes from the qryBatch_FromID command, and the caller owns it:
    ''' StatisticsInsert wraps it in KcRecordset and closes it after editing.
    ''' </summary>
    Private Function GetBatchRow() As KdoRecordset
        Dim oSPCommand As KdoCommand

        oSPCommand = m_oBatchKdoDatabase.GetNewCommand(SP_PROCBATCH, CType(6, Galtarix.IKdoLib.CommandType))
        Using oKdoCmd As New KcCommand(oSPCommand)
            Return m_oBatchKdoDatabase.OpenCommandRecordset(oSPCommand)
        End Using
    End Function


    ''' <summary>
    ''' Pass bExistingWhere as True when the SQL already has a WHERE clause, so the condition is
    ''' joined with AND. With a command, the ID is formatted through FormatCommandValue for that
    ''' command; without one, the integer is inlined. For example, (True, "Page") with ID 7 gives "
    ''' AND Page.BatchID = 7".
    ''' </summary>
    Private Function AddBatchWhere(ByRef bExistingWhere As Boolean, ByRef strTable As String, Optional ByRef oKdoCommand As KdoCommand = Nothing) As String
        Dim strReturn As String
        Dim strSQL As String

        If bExistingWhere Then
            strReturn = " AND"
        Else
            strReturn = " WHERE"
        End If

        If oKdoCommand IsNot Nothing Then
            strSQL = strReturn & " " & strTable & ".BatchID = " & m_oBatchKdoDatabase.FormatCommandValue(strTable, "BatchID", m_oCreateInfo.lExternalBatchID, oKdoCommand)
        Else
            strSQL = strReturn & " " & strTable & ".BatchID = " & m_oCreateInfo.lExternalBatchID
        End If


        Return strSQL
    End Function

End Class
