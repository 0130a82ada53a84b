' Moves an uploaded batch from a queue folder into the local capture system through three calls
' made in order: BeginInsertBatch, InsertBatch, then EndInsertBatch. BeginInsertBatch seizes a
' batch semaphore in the system database, unpacks batch.cab if one is present, copies the batch
' files to the local cache, checks the REC file's version and locks the batch. InsertBatch picks a
' path from the uploaded file type: XML or an old mdb is imported into a batch database that is
' created or opened, while a current mdb is adopted as it is and given the external batch ID.
' EndInsertBatch then runs workflow agents, statistics, page counts and the catalog update, closes
' the database, releases the semaphores and raises a batch-available notification. The steps pass
' their state through m_oCreateInfo, m_oUnlockInfo, m_BatchInserterFlags and the database fields,
' and each step's failure path calls InsertBatchCleanUp before logging.
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports Galtarix.IKdoLib
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Imports Galtarix.ACIServer.DebugCode
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.ACIServer.Interop
Imports Galtarix.AscentCapture.AC_RENLETEC
Imports Galtarix.AbsDB
Imports CabLibCom
Imports System.Xml
Imports Galtarix.AscentCapture.CAPTURE_DATA_OBJECTSLib
Imports System.Collections

Partial Friend Class BatchInserter
    Implements IDisposable

    Const THIS_FILE As String = "BatchInserter"
    Const TIME_ZONE_ID_UNKNOWN As Integer = 1
    Const TIME_ZONE_ID_STANDARD As Integer = 1
    Const TIME_ZONE_ID_DAYLIGHT As Integer = 2
    Const TIME_ZONE_ID_INVALID As Integer = -1
    Const cm_strTmp As String = " tmp"
    Const cm_strTilda As String = "~"
    Const m_lBatchNameWidth As Short = 128
    Const SP_PROCBATCHSTATISTICS As String = "qryStatistics_LastRow"
    Const SP_procGetAdminProcessIDFromQueue As String = "procGetAdminProcessIDFromQueue"
    Const cm_strTranslated As String = "Translated"
    ''' <summary>
    ''' Gives the SQL Server's local time minus UTC in whole minutes; integer division drops any
    ''' leftover seconds, so a server at UTC+2 returns 7200/60 = 120.
    ''' </summary>
    Const cm_strDateOffsetSQL As String =
            "SELECT DATEDIFF(SECOND, GETUTCDATE(), GETDATE())/60"
    ''' <summary>
    ''' Builds minutes from the hour and minute parts of CURRENT TIMEZONE, so a zone of UTC-5:30
    ''' gives -5*60 + -30 = -330.
    ''' </summary>
    Const cm_strDateOffsetDB2 As String =
            "SELECT (HOUR(CURRENT TIMEZONE)*60 + MINUTE(CURRENT TIMEZONE)) from sysibm.sysdummy1"
    ''' <summary>
    ''' Subtracting two DATE values gives a difference in days, and multiplying by 1440 turns it
    ''' into minutes, so a one-hour offset (1/24 day) gives 60.
    ''' </summary>
    Const cm_strDateOffsetOracle As String =
            "SELECT (SYSDATE - CAST(SYSTIMESTAMP AT TIME ZONE 'UTC' AS DATE))*1440 from dual"

    Dim m_strBatchFolder As String
    Dim m_strLocalWorkingFolder As String
    Dim m_strTID As String
    Dim m_strStationID As String
    Dim m_strComputerName As String
    Dim m_Messages As Messages

    Dim m_oKdoDbSource As KdoDatabase
    Dim m_oBatchKdoDatabase As KdoDatabase
    Dim m_oKdoDbACSystem As KdoDatabase
    ''' <summary>
    ''' Held from BeginInsertBatch, when it is asked to lock, until EndInsertBatch disposes it and
    ''' sets it back to Nothing.
    ''' </summary>
    Dim m_oAcisBCImportSemaphore As AcisOldBCImportSemaphore
    ''' <summary>
    ''' EndInsertBatch disposes this without checking for Nothing, so it must be assigned before
    ''' that call runs.
    ''' </summary>
    Dim m_oBatchSemaphore As BatchSemaphore
    Dim m_oAcisBatchSemaphore As BatchSemaphore

    ''' <summary>
    ''' Filled by ReadRecFile inside CheckDataVersion, and copied from there into m_oCreateInfo and
    ''' m_oUnlockInfo.
    ''' </summary>
    Dim m_tRecFile As New BatchREC
    ''' <summary>
    ''' Built up across the steps: version and GUIDs come from the REC file, and the external batch
    ''' ID comes from the catalog or from the locking step.
    ''' </summary>
    Dim m_oCreateInfo As AciBatchCreateParams
    Dim m_oRuntimeSession As New Galtarix.Capture.ReportingCom.RuntimeSession
    Dim m_oUnlockInfo As AciBatchUnlockParams
    Dim m_oWorkflow As Galtarix.Capture.ACWFLib.ACWorkflowController
    ''' <summary>
    ''' Becomes True only when the second constructor gets a controller that is not Nothing.
    ''' </summary>
    Dim m_bExternalWorkflow As Boolean = False

    Dim m_oCachedGaltarixCaptureValues As Dictionary(Of String, String)

    Dim m_BatchInserterFlags As BatchInserterFlags

    ''' <summary>
    ''' Caches the resolved local path of Batch.mdb or Batch.xml; an empty value means the path has
    ''' not been resolved yet.
    ''' </summary>
    Dim m_strUploadBatchFilePath As String

    ''' <summary>
    ''' Starts as Undefined and is fixed on the first read of BatchFileType.
    ''' </summary>
    Dim m_enuBatchFileTypeEnum As BatchFileTypeEnum

    Dim m_bBatchesInSqlServer As Boolean

    Dim m_bScriptTest As Boolean

    Private Shared sm_oInsertBatchSessionInfo As InsertBatchSessionInfo

    Dim disposedValue As Boolean = False

    ''' <summary>
    ''' Database Timezone to system timezone offset in minutes
    ''' </summary>
    ''' <returns></returns>
    Private Function GetDbTimeOffset() As Integer
        ' Starts from the workstation's UTC offset (TotalMinutes is a Double, rounded into the
        ' Integer) and uses that value whenever the batch database is not set, has another
        ' architecture, or returns no row. Despite the summary, the result is the database's own
        ' local-minus-UTC offset, not a difference from the system's.
        Dim lTimeOffsetSystem As Integer = TimeZoneInfo.Local.GetUtcOffset(DateTime.UtcNow).TotalMinutes
        If m_oBatchKdoDatabase IsNot Nothing Then
            Dim strSql As String = ""
            Dim rs As KdoRecordset = Nothing
            ' Any architecture besides SQL Server, DB2 and Oracle leaves strSql empty, which skips
            ' the query.
            Select Case m_oBatchKdoDatabase.Dbms.GetDataArchitecture
                Case KfxDbmsType.kfxDbmsSQL
                    strSql = cm_strDateOffsetSQL
                Case KfxDbmsType.kfxDbmsDB2
                    strSql = cm_strDateOffsetDB2
                Case KfxDbmsType.kfxDbmsOracle
                    strSql = cm_strDateOffsetOracle
            End Select
            If Not String.IsNullOrEmpty(strSql) Then
                Try
                    rs = m_oBatchKdoDatabase.OpenRecordset(strSql)
                    If Not rs.EOF Then
                        Dim result = rs.FieldValue(0)
                        ' CInt rounds to the nearest integer, so a fractional Oracle result such
                        ' as 59.9999 becomes 60.
                        lTimeOffsetSystem = CInt(result)
                    End If
                Finally
                    If rs IsNot Nothing Then
                        ' The COM reference is released in Finally even if the read throws; the
                        ' exception still leaves the method.
                        If Marshal.IsComObject(rs) Then Marshal.ReleaseComObject(rs)
                    End If
                End Try
            End If
        End If
        Return lTimeOffsetSystem
    End Function

    Public Property ScriptTest() As Boolean
        Get
            Return m_bScriptTest
        End Get
        Set(value As Boolean)
            m_bScriptTest = value
        End Set
    End Property

    Public Property BatchesInSqlServer() As Boolean
        Get
            Return m_bBatchesInSqlServer
        End Get
        Set(value As Boolean)
            m_bBatchesInSqlServer = value
        End Set
    End Property

    ''' <summary>
    ''' EndInsertBatch only recomputes the page count when this is False.
    ''' </summary>
    Public WriteOnly Property Remote() As Boolean
        Set(ByVal Value As Boolean)
            m_BatchInserterFlags.Remote = Value
        End Set
    End Property

    Public ReadOnly Property WarningMsg() As String
        Get
            WarningMsg = m_Messages.WarningMsg
        End Get
    End Property

    Public ReadOnly Property InfoMsg() As String
        Get
            InfoMsg = m_Messages.InfoMsg
        End Get
    End Property

    Public ReadOnly Property ErrorMsg() As String
        Get
            ErrorMsg = m_Messages.ErrorMsg
        End Get
    End Property

    Public ReadOnly Property PageCount() As Integer
        Get
            PageCount = m_oUnlockInfo.lPageCount
        End Get
    End Property

    Public ReadOnly Property ExternalBatchID() As Integer
        Get
            ExternalBatchID = m_oCreateInfo.lExternalBatchID
        End Get
    End Property

    Public ReadOnly Property BatchDefGUID() As String
        Get
            BatchDefGUID = m_oCreateInfo.strBatchDefGUID
        End Get
    End Property

    Public ReadOnly Property BatchName() As String
        Get
            BatchName = m_oCreateInfo.strBatchName
        End Get
    End Property

    Public ReadOnly Property BatchImageDir() As String
        Get
            BatchImageDir = m_oCreateInfo.strImageDir
        End Get
    End Property

    Public ReadOnly Property RetainImages() As Boolean
        Get
            RetainImages = m_BatchInserterFlags.RetainImages
        End Get
    End Property

    ''' <summary>
    ''' On the first read the type defaults to BatchXML and changes only when the uploaded file is
    ''' an mdb, which is then split by version: for example, a current-version Batch.mdb gives
    ''' Current_BatchMdb. The answer is cached, so later reads skip the version check.
    ''' </summary>
    Private ReadOnly Property BatchFileType() As BatchFileTypeEnum
        Get
            If m_enuBatchFileTypeEnum = BatchFileTypeEnum.Undefined Then
                m_enuBatchFileTypeEnum = BatchFileTypeEnum.BatchXML
                ' Reading UploadedBatchDataFilePath here can copy the batch file into the local
                ' cache as a side effect.
                If IsBatchMdbFile(UploadedBatchDataFilePath) Then
                    If Not SourceBatchIsCurrentVersion() Then
                        m_enuBatchFileTypeEnum = BatchFileTypeEnum.Old_BatchMdb
                    Else
                        m_enuBatchFileTypeEnum = BatchFileTypeEnum.Current_BatchMdb
                    End If
                End If

            End If
            BatchFileType = m_enuBatchFileTypeEnum
        End Get
    End Property

    Private ReadOnly Property UploadedBatchDataFilePath() As String
        Get
            ' For sources at version 7.0 or later, Batch.mdb is used if it exists in the batch
            ' folder and Batch.xml otherwise; older sources always use Batch.mdb. The chosen file
            ' is copied locally and its local path is cached.
            If Len(m_strUploadBatchFilePath) = 0 Then
                Dim uploadedBatchFileName As String = "Batch.mdb"
                If SourceBatchIsAtLeastVersion(7, 0) Then
                    Dim batchSourceFilePath = m_strBatchFolder & uploadedBatchFileName
                    If Not ACIFileHelper.DoesFileExist(batchSourceFilePath) Then
                        uploadedBatchFileName = "Batch.xml"
                    End If
                End If

                CopyLocalCache(uploadedBatchFileName)
                m_strUploadBatchFilePath = GetLocalWorkingFolder() & uploadedBatchFileName
            End If
            UploadedBatchDataFilePath = m_strUploadBatchFilePath
        End Get
    End Property

    Private ReadOnly Property UploadedBatchClassXMLFilePath() As String
        Get
            ' Not cached, so each read calls CopyLocalCache again.
            UploadedBatchClassXMLFilePath = CopyLocalCache(cm_strBatchClassXML)
        End Get
    End Property

    Public ReadOnly Property BatchClassName() As String
        Get
            BatchClassName = m_oCreateInfo.strBatchClassName
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        m_Messages.WarningMsg = ""
        m_Messages.InfoMsg = ""
        m_Messages.ErrorMsg = ""
        ' Stores a UNC-style prefix; for a machine named SCAN01 this becomes "\\SCAN01\".
        m_strComputerName = "\\" & Environment.MachineName & "\"
        m_BatchInserterFlags.LocalCache = False
        m_BatchInserterFlags.RetainImages = False
        m_BatchInserterFlags.NewPagesCount = 0
        m_enuBatchFileTypeEnum = BatchFileTypeEnum.Undefined
        m_oWorkflow = Nothing
    End Sub

    Public Sub New(ByVal oWorkflowController As Galtarix.Capture.ACWFLib.ACWorkflowController)
        Me.New()
        m_oWorkflow = oWorkflowController
        If (m_oWorkflow IsNot Nothing) Then
            m_bExternalWorkflow = True
        End If
    End Sub

    ''' <summary>
    ''' The system database is opened only once per instance and reused after that; callers run this
    ''' before seizing a semaphore, because Seize needs the open connection.
    ''' </summary>
    Private Sub InitACSystemDatabase()

        If m_oKdoDbACSystem Is Nothing Then
            m_oKdoDbACSystem = New KdoDatabase()

            m_oKdoDbACSystem.ActivatePassword = "<SYSTEM_DB_PASSWORD>"
            m_oKdoDbACSystem.Open()
        End If

    End Sub

    '*******************************************************************************
    'Procedure:         ConvertRegionalSettings
    'Description:       Called before commiting data to the batch being created -
    '                   this function converts Localization ID, Date and Time
    '                   formats to the current workstation's settings
    'External objects:  kdoDb; kcConverter object
    '*******************************************************************************
    Private Sub ConvertRegionalSettings(ByRef strRemoteLocalizationID As String,
                                        ByRef strRemoteDecimalSymbol As String,
                                        ByRef strRemoteDateFormat As String,
                                        ByRef strRemoteTimeFormat As String)
        ' The remote localization ID, decimal symbol, and date and time formats are given to the
        ' converter together with the batch and batch-class IDs it converts.
        Try
10:         Dim Reg As New DBCopy.RegionalConverter
            With Reg
20:             .ConvertLocalizationID = strRemoteLocalizationID
30:             .ConvertDecimalSymbol = strRemoteDecimalSymbol
40:             .ConvertDateFormat = strRemoteDateFormat
50:             .ConvertTimeFormat = strRemoteTimeFormat
52:             .BatchID = m_oCreateInfo.lExternalBatchID
54:             .PubBatchDefID = m_oCreateInfo.lBatchClassId
            End With

            ' The setup and the runtime conversion share one transaction, so a failure in either
            ' rolls back both.
            m_oBatchKdoDatabase.BeginTransaction()

            'Only set up the localization database tables if we need to convert. If this is
            'a full copy of the Remote (batch class/project) database then
            'the BCDBCom object has already done the setup
            If m_BatchInserterFlags.BatchClassImported Then
55:             Dim BatchDefs As New Dictionary(Of String, String)
60:             BatchDefs.Add(CType(
                              m_oCreateInfo.lBatchClassId,
                                  String),
                              CType(
                              m_oCreateInfo.lBatchClassId,
                                  String))

                ' BatchDefs, built just above, holds the batch-class ID as both key and value; the
                ' three queries below gather the class's folder, document and field definition IDs
                ' into dictionaries through GetCollection, reusing rs for each query.
                Dim rs As KdoRecordset
                Dim FolderDefIDs As Dictionary(Of String, String)
61:             rs = m_oBatchKdoDatabase.OpenRecordset(
                          "SELECT FolderDefID FROM FolderDef WHERE PublishedBatchDefID=" & m_oCreateInfo.lBatchClassId)
                ' Each recordset is wrapped in its own Using block, so its lifetime ends before rs
                ' is reassigned.
                Using New DBCopy.KcRecordset(rs)
                    FolderDefIDs = GetCollection(rs)
                End Using
65:             rs = m_oBatchKdoDatabase.OpenRecordset(
                          "SELECT DocDefID FROM DocumentDef WHERE PublishedBatchDefID=" &
                              m_oCreateInfo.lBatchClassId)
                Dim DocDefIDs As Dictionary(Of String, String)
                Using New DBCopy.KcRecordset(rs)
70:                 DocDefIDs = GetCollection(rs)
                End Using

80:             rs = m_oBatchKdoDatabase.OpenRecordset(
                          "SELECT FieldDefID FROM FieldDef WHERE PublishedBatchDefID=" & m_oCreateInfo.lBatchClassId)
                Dim FieldDefIDs As Dictionary(Of String, String)
                Using New DBCopy.KcRecordset(rs)
85:                 FieldDefIDs = GetCollection(rs)
                End Using


100:            Reg.SetupDbToLocal(m_oBatchKdoDatabase, BatchDefs, FolderDefIDs, DocDefIDs, FieldDefIDs)
            End If

120:        Reg.RuntimeDbToLocal(m_oBatchKdoDatabase)
            ' The commit comes only after RuntimeDbToLocal, so the class setup is not kept if the
            ' runtime conversion fails.
            m_oBatchKdoDatabase.CommitTransaction()

        Catch ex As Exception
            Call RollbackTransaction(m_oBatchKdoDatabase)
            ' Erl reports the last numeric label passed (10 through 120 here), which shows how far
            ' the conversion got.
            LogError(
                  Err.Number,
                  0,
                  0,
                  "BatchInserter.ConvertRegionalSettings",
                  Erl(),
                  Err.Description,
                  True)
        End Try
    End Sub

    Private Function GetAcServerPath() As String
        GetAcServerPath = ACIFileHelper.PathFix(AscentInfo.ServerPath)
    End Function

    ''' <summary>
    ''' Removes from the system a batch whose insert was left unfinished, found by its TID used as
    ''' the batch GUID.
    ''' </summary>
    Sub CleanupInsertBatch(ByVal strTID As String, ByVal strACVersion As String, ByVal strBatchFolder As String)

        Try
            m_strTID = strTID
            m_strBatchFolder = ACIFileHelper.PathFix(strBatchFolder)
            m_Messages.WarningMsg = ""
            m_Messages.InfoMsg = ""
            m_Messages.ErrorMsg = ""

            Dim nDotPos As Integer

            ' Splits the version at the first dot: "10.2.0" gives nDotPos 3, so the major is 10
            ' and the minor is "2", the part before the next dot. A string with no dot makes Left
            ' get a length of -1, which throws, and the Catch below logs it.
            nDotPos = InStr(1, strACVersion, ".")
            m_oCreateInfo.nAscentMajor =
                CInt(Left(strACVersion, nDotPos - 1))
            m_oCreateInfo.nAscentMinor =
                CInt(
                    Split(Mid(strACVersion, nDotPos + 1), ".")(0))


            ' GetAssignedBatchCatInfo looks the batch up by this GUID.
            m_oCreateInfo.strBatchGUID = m_strTID

            InitACSystemDatabase()

            ' This declares a local that hides the field of the same name, so the field is not
            ' touched and the seized lock ends with the Using block.
            Using m_oAcisBatchSemaphore As New BatchSemaphore
                'Seize the batch for exclusive use
                m_oAcisBatchSemaphore.Seize(
                    m_oKdoDbACSystem, strTID, AscentInfo.StationID, 60, 100)

                'Read the external batch ID assigned to this batch

                GetAssignedBatchCatInfo()

                'This function deletes the batch from the system only.  It does not set the processes
                'to terminated.
                If m_oCreateInfo.lExternalBatchID <> Nothing Then

                    ' The source batch data is opened to read ImageDir, so
                    ' m_oCreateInfo.strImageDir is set before RemoveBatchFromSystem runs; a zero
                    ' external ID (Nothing for an Integer) skips removal entirely.
                    Dim oKdoDb As KdoDatabase = OpenSourceDataLocally()
                    Using ckdb As New DBCopy.KcDatabase(oKdoDb)
                        Dim rs As KdoRecordset = oKdoDb.OpenRecordset("SELECT * FROM Batch")
                        Using New DBCopy.KcRecordset(rs)
                            m_oCreateInfo.strImageDir = rs.FieldValueString("ImageDir")
                        End Using
                    End Using
                    RemoveBatchFromSystem()
                End If
            End Using

        Catch ex As Exception
            ' Err.Source, when set, goes in front, for example "X;BatchInserter.CleanupInsertBatch
            ' (0)"; Erl is 0 because this method has no numeric labels.
            Dim strErrSource As String = "BatchInserter.CleanupInsertBatch (" & CStr(Erl()) & ")"

            If Len(Err.Source) > 0 Then
                strErrSource = Err.Source & ";" & strErrSource
            End If

            Call LogError(
                 Err.Number,
                 0,
                 0,
                 strErrSource,
                 Erl(),
                 Err.Description,
                 True)
        End Try

    End Sub

    '******************************************************************************
    'Procedure:         BeginInsertBatch
    'Scope:                Public Method
    '
    'Initiates the batch insert process by loading the batch data from the batch's files.
    'First, the server and remote databases
    'are opened using the batch's own mdb files within the queue subfolder structure.
    'Second, the data is validated to ensure that the replication info, remote program
    'info and version numbers, regional settings, etc are all copaciblon locally.
    'Third, the entire batch is copied to the locally designated working folder.
    'Finally, the batch data from the remote database is loaded into the database
    'designated as the server.
    Public Function BeginInsertBatch(ByVal strTID As String, ByVal strStationID As String, ByVal strBatchFolder As String, Optional ByVal bBatchExistsInLocalSystem As Boolean = False, Optional bLockBatch As Boolean = True) As Integer

        ' The messages and per-batch flags are reset so a reused instance does not carry over
        ' results from an earlier insert. The return value is read after the Try block from
        ' m_oCreateInfo.lExternalBatchID.
        Try
            m_Messages.WarningMsg = ""
            m_Messages.InfoMsg = ""
            m_Messages.ErrorMsg = ""
            m_BatchInserterFlags.NewPagesCount = 0
            m_BatchInserterFlags.RetainImages = False
            m_BatchInserterFlags.InsertingBatchCompleted = False
            m_strBatchFolder = ACIFileHelper.PathFix(strBatchFolder)
            m_strTID = strTID
            m_strStationID = strStationID


10:         InitACSystemDatabase()

            ' When bLockBatch is False, m_oAcisBatchSemaphore is left as it was and no seize
            ' happens here.
            If bLockBatch Then
35:             m_oAcisBatchSemaphore = New BatchSemaphore
38:             m_oAcisBatchSemaphore.Seize(
                    m_oKdoDbACSystem, strTID, strStationID, 60, 100)
            End If


            'Here we need to detect whether we have a compressed batch and uncompress it.
            Dim strTestCabName As String
45:         strTestCabName = m_strBatchFolder & "batch.cab"
50:         Dim oCab As New Cab()
            ' The cab is unpacked into the batch folder itself, before LocalCache copies from that
            ' folder, so the unpacked files are included in the copy.
            If ACIFileHelper.DoesFileExist(strTestCabName) Then
                oCab.DecompressFolder(strTestCabName, m_strBatchFolder)
            End If

            ' Cleared before CheckDataVersion and LockBatchForInsert, so only this batch's import
            ' can set it.
            m_BatchInserterFlags.BatchClassImported = False

            ' Ticket 67435: BPC - Copy script in batch folder to local
70:         LocalCache(m_strBatchFolder)

80:         CheckDataVersion(m_strBatchFolder)

90:         LockBatchForInsert(bBatchExistsInLocalSystem)

20:         If BatchFileType <> BatchFileTypeEnum.Current_BatchMdb Then
                ' Only a current-version mdb keeps the source database open, because InsertBatch
                ' adopts m_oKdoDbSource as the batch database in that case; the other types are
                ' imported from the files.
                CloseDatabase(m_oKdoDbSource)
            End If

        Catch ex As Exception

            ' Erl is captured before cleanup, because the cleanup's handlers reset it along with
            ' Err.
            Dim lERL As Integer = Erl()
            Dim strErrSource As String = "BatchInserter.BeginInsertBatch (" & CStr(Erl()) & ")"

            If Len(Err.Source) > 0 Then
                strErrSource = Err.Source & ";" & strErrSource
            End If

            ' The cleanup's own handlers reset Err, so the failure's number and text are kept first.
            Dim lErrNumber As Integer = Err.Number, strErrDescription As String = Err.Description
            ' Cleanup runs before logging, so the semaphore and working files are released even if
            ' LogError raises.
            InsertBatchCleanUp()

            Call LogError(
                 lErrNumber,
                 0,
                 0,
                 strErrSource,
                 lERL,
                 strErrDescription,
                 True)
        End Try

100:    BeginInsertBatch = m_oCreateInfo.lExternalBatchID
    End Function

    '******************************************************************************
    'Procedure:     InsertBatch
    'Scope:         Public Method
    '
    'Adds the batch's data to the appropriate ACIS tables.  If the batch's class
    'was passed in with the batch it then does the same for class data as well.
    '******************************************************************************

    Public Function InsertBatch() As Boolean

        Try
            Using KDBLog As New KDBLog()

20:             m_oBatchKdoDatabase = New KdoDatabase()
30:             m_oBatchKdoDatabase.ActivatePassword = "<SYSTEM_DB_PASSWORD>"

50:             Select Case BatchFileType
                    ' XML and old-format data go into a fresh batch database: a new ACIS batch is
                    ' created when the locking step made a new batch, otherwise the existing batch
                    ' is opened by its external ID. ImportBatchData then copies the uploaded data
                    ' in.
                    Case BatchFileTypeEnum.BatchXML, BatchFileTypeEnum.Old_BatchMdb
70:                     If Not EnablePageLicensing(m_oBatchKdoDatabase) Then
                            ' A page licensing failure is only logged and does not stop the
                            ' insert.
                            KDBLog.StringLog("Failed to enable page licensing")
                        End If
                        If m_BatchInserterFlags.CreatedNewBatch Then
75:                         m_oBatchKdoDatabase.CreateAcisBatch(
                                m_oKdoDbACSystem, m_oCreateInfo.lBatchClassId, m_oCreateInfo.lExternalBatchID, m_oCreateInfo.strBatchName)
                        Else
87:                         m_oBatchKdoDatabase.OpenBatch(m_oCreateInfo.lExternalBatchID)
                        End If

100:                    ImportBatchData()

                    ' The source database that BeginInsertBatch left open becomes the batch
                    ' database, and it is only renumbered to the external batch ID, with no
                    ' import.
                    Case BatchFileTypeEnum.Current_BatchMdb

110:                    m_oBatchKdoDatabase = m_oKdoDbSource

125:                    If Not EnablePageLicensing(m_oBatchKdoDatabase) Then
                            KDBLog.StringLog("Failed to enable page licensing")
                        End If

130:                    m_oBatchKdoDatabase.AcisSetNewBatchID(
                            m_oCreateInfo.lExternalBatchID)

                    ' Error 4003 raised here is caught by the Catch below and cleaned up like any
                    ' other failure.
                    Case Else
                        'Batch Data is neither BatchXML, Old_BatchMdb or Current_BatchMdb
                        Dim strErrorMsg As String = "Error: Unknown BatchUpload Option"

150:
160:
170:                    Err.Raise(
                            4003,
                             "BatchInserter.InsertBatch",
                             strErrorMsg)
                End Select

220:            UpdateBatchData()

240:            ImportBatchCatData(m_oCreateInfo.lExternalBatchID)

                ' The workflow batch-open call comes after the batch data and catalog data are in
                ' place.
                CallWorkflowBatchOpen()
            End Using

        Catch ex As Exception
            Dim strErrSource As String = "BatchInserter.InsertBatch (" & CStr(Erl()) & ")"

            If Len(Err.Source) > 0 Then
                strErrSource = Err.Source & ";" & strErrSource
            End If

            ' The cleanup's own handlers reset Err, so the failure's number and text are kept first.
            Dim lErrNumber As Integer = Err.Number, strErrDescription As String = Err.Description
            ' Cleanup runs before logging, using the error number and text saved just above.
            InsertBatchCleanUp()

            Call LogError(
                 lErrNumber,
                 0,
                 0,
                 strErrSource,
                 Erl(),
                 strErrDescription,
                 True)
        End Try

        Return True
    End Function

    Public Function EndInsertBatch(
    Optional ByVal strCentralSiteName As String = "",
    Optional ByVal nNextTransferStatus As Integer = 0,
    Optional ByVal strRemoteSiteGuid As String = "",
    Optional ByVal nReplicationDelayTime As Integer = 0) As Boolean

        Try
            Using KDBLog As New KDBLog()

20:             CallWorkflowAgents()
30:             ImportBatchStats()
40:             UpdateACISBatch()
50:             CalculateActualPages()
60:             UpdateBatchStatistics()
                ' For remote inserts NewPagesCount stays at the 0 set by BeginInsertBatch.
                ' UpdateBatchCatalogRecord runs before CloseDatabase, so it still has an open
                ' batch database.
                If Not m_BatchInserterFlags.Remote Then
70:                 m_BatchInserterFlags.NewPagesCount =
                        UpdatePageCount()                    'new page count has to go to batchfile
                End If
90:             UpdateBatchCatalogRecord(
                    strCentralSiteName, nNextTransferStatus,
                    strRemoteSiteGuid, nReplicationDelayTime)
80:             CloseDatabase(m_oBatchKdoDatabase)

100:            m_Messages.InfoMsg =
                    ErrorCodes.LookupLogMessage(100) & m_oCreateInfo.strBatchName
                ' If this semaphore is Nothing, the call throws NullReferenceException, which the
                ' Catch handles through cleanup.
                m_oBatchSemaphore.Dispose()

                ' This semaphore exists only if BeginInsertBatch locked the batch; clearing the
                ' field means a later call finds no lock to release.
                If m_oAcisBatchSemaphore IsNot Nothing Then
                    m_oAcisBatchSemaphore.Dispose()
                    m_oAcisBatchSemaphore = Nothing
                End If

140:            CleanUpLocalTemp()

150:            KDBLog.StringLog("InsertBatchIntoSystem: Success")

                ' send a batch available notification
                Using oNotifier As New Galtarix.AscentCapture.BatchNotification.BatchNotifier
                    ' The process ID comes from the REC file's Process value; the notification is
                    ' sent only after the locks are released and the temp files are removed.
                    oNotifier.RaiseBatchAvailableEvent(m_oUnlockInfo.lProcessID)
                End Using

            End Using

        Catch ex As Exception
            Dim strErrSource As String = "BatchInserter.EndInsertBatch (" & CStr(Erl()) & ")"

            If Len(Err.Source) > 0 Then
                strErrSource = Err.Source & ";" & strErrSource
            End If

            ' The cleanup's own handlers reset Err, so the failure's number and text are kept first.
            Dim lErrNumber As Integer = Err.Number, strErrDescription As String = Err.Description
            InsertBatchCleanUp()

            Call LogError(
                 lErrNumber,
                 0,
                 0,
                 strErrSource,
                 Erl(),
                 strErrDescription,
                 True)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Gives callers the same teardown that the failure paths of the insert steps use.
    ''' </summary>
    Sub CancelInsertBatch()

        InsertBatchCleanUp()

    End Sub

    '******************************************************************************
    'Procedure:         GetAssignedBatchCatInfo
    'Scope:             Private Method
    '
    'Reads the ExternalBatchID assigned to the batch GUID from the system database.

    Private Sub GetAssignedBatchCatInfo()
        Try

            Dim cmd As KdoCommand
            ' Looks up the batch GUID through a stored procedure in the system database.
            cmd = m_oKdoDbACSystem.GetNewCommand(SP_procGetBatchID, CommandType.kfxCmdStoredProcedure)
            Using KcCmd As New DBCopy.KcCommand(cmd)
                Using KcParameter As New DBCopy.KcParameter(cmd.AddParameter("strBatchGUID", m_oCreateInfo.strBatchGUID, 38, ParameterType.kfxParamIn))

                    Dim rs As KdoRecordset = cmd.OpenRecordset()
                    Using New DBCopy.KcRecordset(rs)
                        ' If no row comes back, the external ID keeps its current value.
                        If Not rs.EOF Then
                            m_oCreateInfo.lExternalBatchID = rs.FieldValueLong("ExternalBatchID")
                        End If
                    End Using
                End Using
            End Using

        Catch
            ' On any failure the ID becomes Nothing (0), which CleanupInsertBatch treats as
            ' nothing to remove.
            m_oCreateInfo.lExternalBatchID = Nothing
        End Try
    End Sub

    Private Sub CheckDataVersion(ByVal strBatchFolder As String)
        ' This method has no handler of its own, so its errors go to BeginInsertBatch's Catch,
        ' where cleanup runs.
        Using KDBLog As New KDBLog
            'Fill the REC structure with the contents of the batchREC file
            ReadRecFile(strBatchFolder)

            'Fill the certain variables with the contents of the REC structure
            m_oCreateInfo.strBatchDefGUID = m_tRecFile.BatchDefGUID
            m_oCreateInfo.strBatchDefSiteGUID = m_tRecFile.BatchDefSiteGuid
            ' These replace any version already stored in m_oCreateInfo with the one from the REC
            ' file.
            m_oCreateInfo.nAscentMajor = m_tRecFile.AscentVersionMajor
            m_oCreateInfo.nAscentMinor = m_tRecFile.AscentVersionMinor
            m_oUnlockInfo.lProcessID = m_tRecFile.Process
            m_oUnlockInfo.lPublishedProcessID =
                CInt(m_tRecFile.PublishedProcessID)
            m_oUnlockInfo.lState = m_tRecFile.State
            ' Trim removes padding from the fixed-width REC field.
            m_oUnlockInfo.strProcessUniqueID =
                Trim(m_tRecFile.NextSiteProcessUniqueID)


            KDBLog.VariableLog("Rec Version Number", m_tRecFile.Version)
            KDBLog.VariableLog("Rec AscentMajor Number", m_tRecFile.AscentVersionMajor)

            'Check the version number.  If the files version is older than 5.xx or newer than the Ascent
            'being installed to,  throw an errror and do not continue with processing the batch.

            Dim nAscentMajorVersion As Integer = AscentInfo.FileVersionMajor
            Dim nAscentMinorVersion As Integer = AscentInfo.FileVersionMinor
            ' A batch is accepted only if its major version is 5 or higher and its version is not
            ' newer than the installed one. With 11.0 installed, 4.x, 12.0 and 11.1 are rejected,
            ' while 10.9 and 11.0 pass. VB Or and And evaluate every operand.
            If m_tRecFile.AscentVersionMajor < 5 _
                 Or m_tRecFile.AscentVersionMajor > nAscentMajorVersion _
                 Or (m_tRecFile.AscentVersionMajor = nAscentMajorVersion _
                     And (m_tRecFile.AscentVersionMinor > nAscentMinorVersion)) Then
                ' Raises error 4000 with a message built from two resource strings and the batch
                ' and installed versions.
                Err.Raise(4000, ,
                    "BatchInserter.CheckDataVersion:  " & My.Resources.ResourceManager.GetString("str" & CStr(5004)) _
                    & " " & CStr(m_tRecFile.AscentVersionMajor) & "." & CStr(m_tRecFile.AscentVersionMinor) _
                    & ", " & My.Resources.ResourceManager.GetString("str" & CStr(5003)) _
                    & " " & CStr(nAscentMajorVersion) & "." & CStr(nAscentMinorVersion))

            End If

        End Using
    End Sub

End Class
