' Takes uploaded capture work from remote sites and imports it: batches, tracking and audit
' statistics, and batch class XML. DoAction is the single-call entry point; it dispatches on an
' action ID and returns a TID status as a numeric string. A batch can also be staged over several
' calls, BeginInsertBatch, then InsertBatch, then EndInsertBatch or CancelInsertBatch, all sharing
' one BatchInserter held in a field between calls. After each call, the warning, info and error
' text is copied into fields, and callers read those through the read-only message properties. A
' workflow controller is created on first use, reused by every later inserter, and released in
' Dispose.
Option Strict On
Option Explicit On
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.Log

''' <summary>
''' Holds per-call state, so one instance should serve one conversation; the staged batch calls
''' depend on the inserter and cached batch details surviving between calls.
''' </summary>
Public Class Server
    Implements IDisposable

    ''' <summary>
    ''' Not read anywhere in the class; the log prefixes spell out "ACIServer" inline instead.
    ''' </summary>
    Private Const THIS_FILE As String = "ACIServer"

    ''' <summary>
    ''' These three fields report only the most recent call: each public action blanks them and then
    ''' fills them from its inserter or from Err.Description on failure.
    ''' </summary>
    Private m_strWarningMsg As String
    Private m_strInfoMsg As String
    Private m_strErrorMsg As String

    ''' <summary>
    ''' Created lazily by BeginInsertBatch or InsertBatchIntoSystem and passed to every
    ''' BatchInserter that is built with a controller; only Dispose releases it.
    ''' </summary>
    Private m_oWorkflow As Galtarix.Capture.ACWFLib.ACWorkflowController
    ''' <summary>
    ''' Non-null only between BeginInsertBatch and EndInsertBatch or CancelInsertBatch, which both
    ''' dispose it and set it to Nothing.
    ''' </summary>
    Private m_oBatchInsert As BatchInserter
    Private m_strBatchName As String
    ''' <summary>
    ''' Mirrors the inserter's ExternalBatchID after an insert; it is reset to 0 at the start of
    ''' each new insert, so it reads 0 after an early failure.
    ''' </summary>
    Private m_lBatchID As Integer
    Private m_bRetainImages As Boolean
    Private m_strBatchImageDir As String
    Private m_bBatchesInSqlServer As Boolean
    Private m_strBatchDefGUID As String
    Private m_strBatchClassName As String

    ''' <summary>
    ''' Set once in the constructor from the ScriptTest registry setting and copied onto every
    ''' BatchInserter this class creates.
    ''' </summary>
    Private m_bScriptTest As Boolean
    ''' <summary>
    ''' Both flags are handed to BatchClassInserter only in ImportBatchClassXml, so they must be set
    ''' before that call to have any effect.
    ''' </summary>
    Private m_bAllowCopyCustomModules As Boolean = False
    Private m_bAllowReleaseScripts As Boolean = False

    ''' <summary>
    ''' Read only when ImportBatchClassXml configures its BatchClassInserter.
    ''' </summary>
    Public Property AllowReleaseScripts As Boolean
        Get
            Return m_bAllowReleaseScripts
        End Get
        Set(value As Boolean)
            m_bAllowReleaseScripts = value
        End Set
    End Property

    Public Property AllowCopyCustomModules As Boolean
        Get
            Return m_bAllowCopyCustomModules
        End Get
        Set(value As Boolean)
            m_bAllowCopyCustomModules = value
        End Set
    End Property
    ''' <summary>
    ''' Copied onto each BatchInserter as it is created, so a change affects only batches that start
    ''' after it.
    ''' </summary>
    Public Property BatchesInSqlServer As Boolean
        Get
            Return m_bBatchesInSqlServer
        End Get
        Set(value As Boolean)
            m_bBatchesInSqlServer = value
        End Set
    End Property
    ''' <summary>
    ''' The message properties read back whatever the last call left; they return Nothing until some
    ''' action has set them.
    ''' </summary>
    Public ReadOnly Property WarningMsg() As String
        Get
            Return m_strWarningMsg
        End Get
    End Property

    Public ReadOnly Property InfoMsg() As String
        Get
            Return m_strInfoMsg
        End Get
    End Property

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return m_strErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' The three CentralSite properties pass straight through to ServerMain.SiteInfo and hold no
    ''' state of their own.
    ''' </summary>
    Public ReadOnly Property CentralSiteName() As String
        Get
            Return ServerMain.SiteInfo.SiteName
        End Get
    End Property

    Public ReadOnly Property CentralSiteGUID() As String
        Get
            Return ServerMain.SiteInfo.SiteGUID
        End Get
    End Property

    Public ReadOnly Property CentralSiteID() As Integer
        Get
            Return ServerMain.SiteInfo.SiteID
        End Get
    End Property

    ''' <summary>
    ''' If the path lookup or the version read throws, the error is logged and the property returns
    ''' its default of 0.
    ''' </summary>
    Public ReadOnly Property CentralSiteBatchSchemaVersion() As Integer
        Get

            ' The server path comes from GetAcServerPath, so it has already been through PathFix
            ' before the version lookup uses it.
            Dim strACServerPath As String

            Try
                ' ----- Get the AC files path
                strACServerPath = GetAcServerPath()

                ' ----- Get the batch schema version
                CentralSiteBatchSchemaVersion = ServerMain.GetBatchSchemaVersion(strACServerPath)

            Catch oExcept As Exception

                ' ----- Log and clear the error
                DebugCode.LogError(Err.Number, 0, 0, "ACIServer.CentralSiteBatchSchemaVersion", Erl, Err.Description, True)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Unlike the batch schema version, this read has no Try, so any exception reaches the caller.
    ''' </summary>
    Public ReadOnly Property CentralSiteBatchCatSchemaVersion() As Integer
        Get
            Return ServerMain.GetBatchCatSchemaVersion()
        End Get
    End Property

    ''' <summary>
    ''' Filled only by BeginInsertBatch and InsertBatchIntoSystem; it keeps the last batch's ID
    ''' until the next insert resets it.
    ''' </summary>
    Public ReadOnly Property ExternalBatchID() As Integer
        Get
            Return m_lBatchID
        End Get
    End Property

    Public ReadOnly Property BatchDefGUID() As String
        Get
            Return m_strBatchDefGUID
        End Get
    End Property

    Public ReadOnly Property BatchName() As String
        Get
            Return m_strBatchName
        End Get
    End Property

    Public ReadOnly Property BatchImageDir() As String
        Get
            Return m_strBatchImageDir
        End Get
    End Property

    Public ReadOnly Property RetainImages() As Boolean
        Get
            Return m_bRetainImages
        End Get
    End Property

    Public ReadOnly Property BatchClassName() As String
        Get
            Return m_strBatchClassName
        End Get
    End Property

    ''' <summary>
    ''' The Clear methods blank a single message; every public action also clears all three on its
    ''' own when it starts.
    ''' </summary>
    Public Sub ClearInfoMsg()
        m_strInfoMsg = ""
    End Sub

    Public Sub ClearWarningMsg()
        m_strWarningMsg = ""
    End Sub

    Public Sub ClearErrorMsg()
        m_strErrorMsg = ""
    End Sub

    Public Function ObjectVersionGet() As String

        ObjectVersionGet = My.Application.Info.Version.Major & "." & _
            My.Application.Info.Version.Minor & "." & _
            My.Application.Info.Version.Revision
    End Function

    ''' <summary>
    ''' Every caller of this helper gets the server path after PathFix has been applied.
    ''' </summary>
    Private Function GetAcServerPath() As String
        GetAcServerPath = ACIFileHelper.PathFix(AscentInfo.ServerPath)
    End Function

    ''' <summary>
    ''' DoAction and CleanupAction dispatch on these values; 2 and 3 have no Case in either method,
    ''' so they fall into Case Else and raise error 4002.
    ''' </summary>
    Private Enum ActionFunctions
        afDefault = 0
        afBatchInsert = 1
        afBatchLicense = 2
        afCatalogUpdate = 3
        afImportTracking = 4
        afImportDeletedBatchStats = 6
        afImportModuleLaunchStats = 7
        afImportStatsAdminAudit = 15
    End Enum
    ''' <summary>
    ''' DoAction returns this value as its underlying number, so tidsCompleted comes back as "3" and
    ''' tidsError as "4".
    ''' </summary>
    Public Enum TIDStatus
        tidsDoesNotExist = 0
        tidsNotStarted = 1
        tidsInProgress = 2
        tidsCompleted = 3
        tidsError = 4
        tidsNeedsCleanup = 5
        afImportStatsAdminAudit = 15
    End Enum

    ''' <summary>
    ''' The upload folder passes through PathFix first, because the import helpers append file names
    ''' such as "Tracking.xml" directly to it. Example: lActionID 2 reaches Case Else, error 4002 is
    ''' caught and stored in ErrorMsg, nTIDStatus keeps its default of 0, and the caller gets "0"
    ''' (tidsDoesNotExist).
    ''' </summary>
    Public Function DoAction(strSiteName As String, strSiteGUID As String, lSiteID As Integer, strACVersion As String, strStationID As String, strTID As String, lActionID As Integer, strUploadFolder As String) As String
        Dim nTIDStatus As TIDStatus

        ' The Catch sets ErrorMsg and logs, but nothing is rethrown, so callers must check the
        ' returned status and ErrorMsg rather than rely on an exception.
        Try
            ' ----- add a backslash if necessary
10:         strUploadFolder = ACIFileHelper.PathFix(strUploadFolder)

            'Clear the Messages
            m_strWarningMsg = ""
            ' Messages are cleared only after PathFix succeeds, so a failure inside PathFix leaves
            ' the previous call's info and warning text in place.
            m_strInfoMsg = ""
            m_strErrorMsg = ""

            ' ----- Handle the action
20:         Select Case lActionID
                ' Actions 0 and 1 take the same full path: begin, copy images, insert and end, all
                ' in one call.
                Case ActionFunctions.afDefault
40:                 nTIDStatus = InsertBatchIntoSystem(strTID, strStationID, strUploadFolder)
                Case ActionFunctions.afBatchInsert
                    ' ----- Get a PE license
60:                 nTIDStatus = InsertBatchIntoSystem(strTID, strStationID, strUploadFolder)
                ' The import helpers return Integer, which is cast back to TIDStatus; each one
                ' returns either tidsCompleted or tidsError.
                Case ActionFunctions.afImportTracking
                    ' ----- Import tracking
80:                 nTIDStatus = CType(ActionImportTracking(strTID, lSiteID, strUploadFolder), TIDStatus)
                Case ActionFunctions.afImportDeletedBatchStats
                    ' Import Deleted Batch Stats
100:                nTIDStatus = CType(ActionImportDeletedBatchStats(strUploadFolder), TIDStatus)
                Case ActionFunctions.afImportModuleLaunchStats
                    ' Import Module Launch Stats
110:                nTIDStatus = CType(ActionImportModuleLaunchStats(strUploadFolder), TIDStatus)
                ' The four import actions do all their work here; none of them has a rollback
                ' step, as CleanupAction shows.
                Case ActionFunctions.afImportStatsAdminAudit
                    nTIDStatus = CType(ActionImportStatsAdminAudit(strUploadFolder), TIDStatus)
                ' Err.Raise lands in this method's own Catch, so an unknown action ID becomes
                ' ErrorMsg text and a "0" return, not an exception.
                Case Else
120:                Err.Raise(4002, , My.Resources.ResourceManager.GetString("str" & CStr(4002)))
            End Select

        Catch oExcept As Exception

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, Err.Source, Erl, Err.Description, True)
        End Try

        ' Runs after the Try, so it executes on both success and failure.
        DoAction = CStr(nTIDStatus)
    End Function

    ''' <summary>
    ''' Rolls back a batch insert identified by TID. The inserter here is built without the shared
    ''' workflow controller, and the Finally block always disposes it.
    ''' </summary>
    Public Sub CleanupAction(strTID As String, lActionID As Integer, strACVersion As String, strBatchFolder As String)
        Dim oBatchInsert As BatchInserter = Nothing

        ' The inserter's messages replace this object's messages only on the insert branch; the
        ' import actions leave all three blank.
        Try
            ' ----- Clear any previous messages
            m_strWarningMsg = ""
            m_strInfoMsg = ""
            m_strErrorMsg = ""

            ' ----- Handle cleanup based on the action function
            Select Case lActionID
                ' Only batch inserts have any state to roll back.
                Case ActionFunctions.afDefault, ActionFunctions.afBatchInsert
                    oBatchInsert = New BatchInserter

                    ' ------ Rollback the batch insert
20:                 oBatchInsert.CleanupInsertBatch(strTID, strACVersion, strBatchFolder)

                    ' ----- Retrieve the Warning message
30:                 m_strWarningMsg = oBatchInsert.WarningMsg

                    ' ----- Retrieve the Info message
40:                 m_strInfoMsg = oBatchInsert.InfoMsg

                    ' ----- Retrieve the Error message
50:                 m_strErrorMsg = oBatchInsert.ErrorMsg
                ' These IDs are accepted so that they do not raise 4002, but the branch does
                ' nothing.
                Case ActionFunctions.afImportTracking, ActionFunctions.afImportDeletedBatchStats, ActionFunctions.afImportModuleLaunchStats, ActionFunctions.afImportStatsAdminAudit
                    ' ----- Tracking imports don't have special cleanup
                Case Else
60:                 Err.Raise(4002, , My.Resources.ResourceManager.GetString("str" & CStr(4002)))
            End Select

        Catch oExcept As Exception

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, Err.Source, Erl, Err.Description, True)
        Finally
            ' oBatchInsert stays Nothing on every non-insert branch, so this check keeps those
            ' paths from dereferencing it.
            If oBatchInsert IsNot Nothing Then
                oBatchInsert.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' First step of the staged insert. The caller must then call InsertBatch and finish with
    ''' EndInsertBatch or CancelInsertBatch on this same instance. Returns the inserter's status, or
    ''' 0 if an exception occurs.
    ''' </summary>
    Public Function BeginInsertBatch(strTID As String, strStationID As String, strUploadFolder As String) As Integer
        Dim nTIDStatus As Integer

        Try
            ' The cached batch details are reset before anything can fail, so an early exception
            ' does not leave the previous batch's name or ID readable.
            m_strBatchName = ""
            m_lBatchID = 0
            m_bRetainImages = False
            m_strBatchImageDir = ""
            m_strBatchDefGUID = ""
            m_strBatchClassName = ""
            ' The controller is created once and then reused by every later inserter on this
            ' instance.
            If m_oWorkflow Is Nothing Then
50:             m_oWorkflow = New Capture.ACWFLib.ACWorkflowController
            End If

70:         If Not (m_oBatchInsert Is Nothing) Then
                ' Any inserter left over from a begin that was never ended or cancelled is
                ' disposed before it is replaced.
                m_oBatchInsert.Dispose()
                m_oBatchInsert = Nothing
            End If

72:         m_oBatchInsert = New BatchInserter(m_oWorkflow)

75:         m_oBatchInsert.BatchesInSqlServer = BatchesInSqlServer

76:         m_oBatchInsert.ScriptTest = m_bScriptTest

            ' Copying the batch details right after the begin makes BatchName, ExternalBatchID and
            ' the rest readable before InsertBatch runs.
            nTIDStatus = m_oBatchInsert.BeginInsertBatch(strTID, strStationID, strUploadFolder, False, True)
            m_strBatchName = m_oBatchInsert.BatchName
            m_lBatchID = m_oBatchInsert.ExternalBatchID
            m_strBatchDefGUID = m_oBatchInsert.BatchDefGUID

            m_bRetainImages = m_oBatchInsert.RetainImages
            m_strBatchImageDir = m_oBatchInsert.BatchImageDir
            m_strBatchClassName = m_oBatchInsert.BatchClassName

            ' ----- Retrieve the Warning message
130:        m_strWarningMsg = m_oBatchInsert.WarningMsg

            ' ----- Retrieve the Info message
140:        m_strInfoMsg = m_oBatchInsert.InfoMsg

            ' ----- Retrieve the Error message
150:        m_strErrorMsg = m_oBatchInsert.ErrorMsg

        Catch oExcept As Exception

            ' Erl gives the most recent numeric label reached, so the prefix shows how far the
            ' method got. If Err.Source is "Src" and the last label was 120, the logged prefix
            ' becomes "Src;ACIServer.BeginInsertBatch (120)".
            Dim strLogPrefix As String = "ACIServer.BeginInsertBatch (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            'FB 1379100
            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try

        ' Still 0 if the inserter's BeginInsertBatch threw before returning.
        Return nTIDStatus
    End Function

    ''' <summary>
    ''' Needs BeginInsertBatch first. Without it, the call on the empty field lands in the Catch,
    ''' and the function returns its default of False.
    ''' </summary>
    Public Function InsertBatch() As Boolean

        ' The inserter and its batch stay open afterwards, ready for EndInsertBatch or
        ' CancelInsertBatch.
        Try
120:        InsertBatch = m_oBatchInsert.InsertBatch

            ' ----- Retrieve the Warning message
130:        m_strWarningMsg = m_oBatchInsert.WarningMsg

            ' ----- Retrieve the Info message
140:        m_strInfoMsg = m_oBatchInsert.InfoMsg

            ' ----- Retrieve the Error message
150:        m_strErrorMsg = m_oBatchInsert.ErrorMsg

        Catch oExcept As Exception

            ' Uses the same prefix scheme as BeginInsertBatch, with the source first and the
            ' reached label in brackets.
            Dim strLogPrefix As String = "ACIServer.InsertBatch (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            'FB 1379100
            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' The optional arguments go unchanged to the inserter's EndInsertBatch, together with an empty
    ''' first argument. The function returns that call's result, or False on an exception.
    ''' </summary>
    Public Function EndInsertBatch(Optional ByVal nNextTransferStatus As Integer = 0, Optional ByVal strRemoteSiteGuid As String = "", Optional ByVal nReplicationDelayTime As Integer = 0) As Boolean

        Try
            ' End Using disposes the inserter as soon as its messages have been copied out.
            Using m_oBatchInsert
120:            EndInsertBatch = m_oBatchInsert.EndInsertBatch("", nNextTransferStatus, strRemoteSiteGuid, nReplicationDelayTime)

                ' ----- Retrieve the Warning message
130:            m_strWarningMsg = m_oBatchInsert.WarningMsg

                ' ----- Retrieve the Info message
140:            m_strInfoMsg = m_oBatchInsert.InfoMsg

                ' ----- Retrieve the Error message
150:            m_strErrorMsg = m_oBatchInsert.ErrorMsg
            End Using


            ' Setting the field to Nothing marks the staged sequence as finished, so another
            ' InsertBatch without a new begin takes the failure path.
            m_oBatchInsert.Dispose()
            m_oBatchInsert = Nothing

        Catch oExcept As Exception

            ' If the inserter's EndInsertBatch throws, the Using block still disposes it, but the
            ' field keeps its reference until the next BeginInsertBatch or Dispose replaces it.
            Dim strLogPrefix As String = "ACIServer.EndInsertBatch (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            'FB 1379100
            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' Has no Try block, so a rollback failure reaches the caller, and the field is left set when
    ''' CancelInsertBatch throws.
    ''' </summary>
    Public Sub CancelInsertBatch()
        ' ----- Rollback the batch insert
        m_oBatchInsert.CancelInsertBatch()
        ' Disposing and clearing the field ends the staged sequence, as EndInsertBatch does.
        m_oBatchInsert.Dispose()
        m_oBatchInsert = Nothing
    End Sub


    ''' <summary>
    ''' A new BatchClassInserter is created for each call and disposed by Using; this method does
    ''' not apply the copy-module or release-script flags.
    ''' </summary>
    Public Sub ImportBatchClassXmlToOriginalSite(strXmlFile As String, lPublishedID As Integer)

        Try
            m_strWarningMsg = ""
            m_strInfoMsg = ""
            m_strErrorMsg = ""

            ' The info message is set from code 101 only after the import returns without
            ' throwing.
            Using oBcInsert As New BatchClassInserter
50:             oBcInsert.ImportBatchClassXmlToOriginalSite(strXmlFile, lPublishedID)
            End Using

110:        m_strInfoMsg = ErrorCodes.LookupLogMessage(101)

        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.ImportBatchClassXmlToOriginalSite (" & CStr(Erl) & ")"

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the inserter's result code, or 0 when an exception is caught.
    ''' </summary>
    Public Function ImportOldBatchClassXmlToOriginalSite(strXmlFile As String, nXmlFileMajorVersion As Short, nXmlFileMinorVersion As Short) As Integer
        Dim nSuccess As Integer

        Try
            m_strWarningMsg = ""
            m_strInfoMsg = ""
            m_strErrorMsg = ""

            ' The XML file's major and minor version numbers are passed through unchanged for the
            ' inserter to interpret.
            Using oBcInsert As New BatchClassInserter
50:             nSuccess = oBcInsert.ImportOldBatchClassXmlToOriginalSite(strXmlFile, nXmlFileMajorVersion, nXmlFileMinorVersion)
            End Using

110:        m_strInfoMsg = ErrorCodes.LookupLogMessage(101)
        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.ImportOldBatchClassXmlToOriginalSite (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try
        Return nSuccess
    End Function

    ''' <summary>
    ''' The optional database is forwarded as given, including Nothing. The function returns the
    ''' inserter's result, or 0 on failure.
    ''' </summary>
    Public Function ImportBatchClassXml(strXmlFile As String, strBatchDefGUID As String, Optional oBatchClassDb As Galtarix.IKdoLib.KdoDatabase = Nothing) As Integer

        Try
            m_strWarningMsg = ""
            m_strInfoMsg = ""
            m_strErrorMsg = ""
            Using oBcInsert As New BatchClassInserter
                ' Both permission flags must be set on the inserter before the import call reads
                ' them.
                oBcInsert.AllowCopyCustomModules = m_bAllowCopyCustomModules
                oBcInsert.AllowReleaseScripts = m_bAllowReleaseScripts
50:             ImportBatchClassXml = oBcInsert.ImportBatchClassXml(strXmlFile, strBatchDefGUID, oBatchClassDb)
            End Using

110:        m_strInfoMsg = ErrorCodes.LookupLogMessage(101)

        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.ImportBatchClassXml (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs a whole insert in one step with a local inserter, so it never touches m_oBatchInsert or
    ''' a staged sequence in progress. It does overwrite the cached batch details and messages.
    ''' </summary>
    Private Function InsertBatchIntoSystem(strTID As String, strStationID As String, strUploadFolder As String) As TIDStatus

        Dim nTIDStatus As TIDStatus

        Try
            ' Starting at tidsError means any exception below returns 4.
            nTIDStatus = TIDStatus.tidsError

            ' Shares the same lazily created controller as the staged path.
            If m_oWorkflow Is Nothing Then
50:             m_oWorkflow = New Capture.ACWFLib.ACWorkflowController
            End If

            m_strBatchName = ""
            m_lBatchID = 0
            m_bRetainImages = False
            m_strBatchImageDir = ""
            m_strBatchDefGUID = ""
            m_strBatchClassName = ""
            ' The calls must run in order: begin, copy images, insert, end. The Using block
            ' disposes the inserter even when one of them throws.
            Using oBatchInsert As New BatchInserter(m_oWorkflow)
75:             oBatchInsert.BatchesInSqlServer = BatchesInSqlServer

76:             oBatchInsert.ScriptTest = m_bScriptTest

80:             oBatchInsert.BeginInsertBatch(strTID, strStationID, strUploadFolder, False, True)

83:             oBatchInsert.CopyImages()

85:             oBatchInsert.InsertBatch()

87:             oBatchInsert.EndInsertBatch("", 0, "", 0)

90:             m_strBatchName = oBatchInsert.BatchName

92:             m_lBatchID = oBatchInsert.ExternalBatchID

94:             m_bRetainImages = oBatchInsert.RetainImages

96:             m_strBatchImageDir = oBatchInsert.BatchImageDir

                ' Batch details are read only after EndInsertBatch, so they reflect the finished
                ' batch.
                m_strBatchDefGUID = oBatchInsert.BatchDefGUID
                m_strBatchClassName = oBatchInsert.BatchClassName

                ' ----- Retrieve the Warning message
100:            m_strWarningMsg = oBatchInsert.WarningMsg

                ' ----- Retrieve the Info message
110:            m_strInfoMsg = oBatchInsert.InfoMsg

                ' ----- Retrieve the Error message
120:            m_strErrorMsg = oBatchInsert.ErrorMsg
            End Using

            ' This is reached only when no exception escapes, and the Boolean results of
            ' InsertBatch and EndInsertBatch do not change it.
            nTIDStatus = TIDStatus.tidsCompleted


        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.InsertBatchIntoSystem (" & CStr(Erl) & ")"

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
        End Try

        Return nTIDStatus
    End Function

    ''' <summary>
    ''' lSiteID and strTID go straight to ImportV5Stats; the result is tidsCompleted, or tidsError
    ''' if that call throws.
    ''' </summary>
    Private Function ActionImportTracking(strTID As String, lSiteID As Integer, strUploadFolder As String) As Integer
        ' ----- populates the database with the tracking information stored in stats.mdb
        Dim StatsTid As TIDStatus

        Try
            ' A fresh Stats object is used for each import, and nothing is kept between calls.
            Dim oStats As New Stats

30:         oStats.ImportV5Stats(strTID, lSiteID, strUploadFolder)

40:         StatsTid = TIDStatus.tidsCompleted

        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.ActionImportTracking (" & CStr(Erl) & ")"

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
            ' Unlike DoAction's own Catch, this one leaves ErrorMsg blank; the failure shows up
            ' only in the log and the returned status.
            StatsTid = TIDStatus.tidsError

        End Try

        Return StatsTid
    End Function

    ''' <summary>
    ''' Resolves an ExternalBatchID for a deleted batch and then imports its Tracking.xml under that
    ''' ID. The ID comes from the first of three sources that yields a non-zero value:
    ''' procGetBatchID, then the StatsBatch table in the stats database, then a newly issued catalog
    ''' ID.
    ''' </summary>
    Private Function ActionImportDeletedBatchStats(strUploadFolder As String) As Integer
        Dim strFieldName As String
        Dim nExternalBatchID As Integer
        Dim oStats As Stats

        Try
            '-------------------------
            ' Generate the ExternalBatchID using BatchGUID
            '-------------------------
            strFieldName = "ExternalBatchID"
            ' Zero means "not found yet", and each fallback below checks for it.
            nExternalBatchID = 0

            ' Without BatchGUID.txt, both lookups are skipped and the batch always gets a new ID
            ' from the catalog.
            If ACIFileHelper.DoesFileExist(strUploadFolder & "BatchGUID.txt") Then
                Using oFile As New System.IO.StreamReader(strUploadFolder & "BatchGUID.txt")
                    Dim strBatchGUID As String = oFile.ReadLine
                    ' Only the first line of the file is read, and an empty line is treated the
                    ' same as a missing file.
                    If Len(strBatchGUID) > 0 Then
                        ' Each KcDatabase, KcCommand, KcParameter and KcRecordset wrapper is
                        ' placed in a Using block, so the underlying object is released when its
                        ' block ends.
                        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass
                        Using KcDb As New Galtarix.DBCopy.KcDatabase(oDb)
                            oDb.ActivatePassword = "<KDO_ACTIVATE_PASSWORD>"
                            oDb.Open()

                            ' An empty recordset leaves nExternalBatchID at 0, which triggers the
                            ' stats-database lookup.
                            Dim oCommand As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("procGetBatchID", Galtarix.IKdoLib.CommandType.CMD_STORED_PROC)
                            Using KcCommand As New Galtarix.DBCopy.KcCommand(oCommand)
                                Using oParam As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strBatchGUID", strBatchGUID, 38, Galtarix.IKdoLib.ParameterType.PARM_INPUT))
                                    Dim oRecordset As Galtarix.IKdoLib.KdoRecordset = oCommand.OpenRecordset
                                    Using KcRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset)
                                        If Not oRecordset.EOF Then
                                            nExternalBatchID = oRecordset.FieldValueLong(strFieldName)
                                        End If
                                    End Using
                                End Using
                            End Using

                            '
                            ' Generate the ExternalBatchID using BatchGUID in System Audit DB when ExternalBatchID is 0
                            '
                            If nExternalBatchID = 0 Then
                                ' The second lookup opens the stats database through OpenStatsDB,
                                ' not Open.
                                Dim oST_Db As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass
                                Using KcDb_SA As New Galtarix.DBCopy.KcDatabase(oST_Db)
                                    oST_Db.ActivatePassword = "<KDO_ACTIVATE_PASSWORD>"
                                    oST_Db.OpenStatsDB()
                                    Dim oST_Command As Galtarix.IKdoLib.KdoCommand = oST_Db.GetNewCommand("#", Galtarix.IKdoLib.CommandType.CMD_SQL_TEXT)
                                    Using KcCommand As New Galtarix.DBCopy.KcCommand(oST_Command)
                                        ' The GUID goes through FormatCommandFieldValue, not raw
                                        ' concatenation, so the value is formatted for the
                                        ' StatsBatch.BatchGUID field and the command.
                                        oST_Command.Command = "SELECT " & strFieldName & " FROM StatsBatch WHERE " & oST_Db.FormatCommandFieldValue("StatsBatch", "BatchGUID", strBatchGUID, oST_Command)
                                        Dim oST_Recordset As Galtarix.IKdoLib.KdoRecordset = oST_Command.OpenRecordset
                                        Using KcRecordset As New Galtarix.DBCopy.KcRecordset(oST_Recordset)
                                            If Not oST_Recordset.EOF Then
                                                nExternalBatchID = oST_Recordset.FieldValueLong(strFieldName)
                                            End If
                                        End Using
                                    End Using
                                End Using
                            End If
                        End Using
                    End If
                End Using
            End If

            ' Last resort: if neither lookup found the GUID, the batch catalog issues the next
            ' external ID, so the import always runs with a non-zero ID from some source.
            If nExternalBatchID = 0 Then
                Using oClient As New BCDBCom.BatchCatDBClient
                    oClient.OpenDatabase()
                    ' The client is opened, used for one ID and then disposed by Using.
                    nExternalBatchID = oClient.GetNextExternalBatchID()
                End Using
            End If

            '------------------
            ' Walk through the file and import in the stat. 
            '------------------
            oStats = New Stats
            ' Relies on DoAction having added a trailing separator to the folder before
            ' "Tracking.xml" is appended.
            oStats.ImportDeletedBatchStats(nExternalBatchID, strUploadFolder & "Tracking.xml")

        Catch oExcept As Exception

            Dim strLogPrefix As String = "ACIServer.ActionImportDeletedBatchStats (" & CStr(Erl) & ")"

            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
            ' The early Return inside the Catch keeps the success Return below from running.
            Return CInt(TIDStatus.tidsError)

        End Try

        ' Reached only when the whole Try completed.
        Return CInt(TIDStatus.tidsCompleted)

    End Function

    ''' <summary>
    ''' Imports Tracking.xml from the upload folder, with the same status and logging pattern as the
    ''' other stats imports.
    ''' </summary>
    Private Function ActionImportModuleLaunchStats(strUploadFolder As String) As Integer

        Dim oStats As Stats
        Dim status As TIDStatus
        Try
20:         oStats = New Stats
30:         oStats.ImportModuleLaunchStats(strUploadFolder + "Tracking.xml")
40:         status = TIDStatus.tidsCompleted
        Catch oExcept As Exception
            Dim strLogPrefix As String = "ACIServer.ActionImportModuleLaunchStats (" & CStr(Erl) & ")"
            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
            status = TIDStatus.tidsError
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Same pattern as the module-launch import; only the Stats method called differs.
    ''' </summary>
    Private Function ActionImportStatsAdminAudit(strUploadFolder As String) As Integer
        Dim oStats As Stats
        Dim status As TIDStatus
        Try
            oStats = New Stats
            oStats.ImportStatsAdminAudit(strUploadFolder & "Tracking.xml")
            status = TIDStatus.tidsCompleted
        Catch oExcept As Exception
            Dim strLogPrefix As String = "ACIServer.ActionImportStatAdminAudit (" & CStr(Erl) & ")"
            If Len(Err.Source) > 0 Then
                strLogPrefix = Err.Source & ";" & strLogPrefix
            End If
            DebugCode.LogError(Err.Number, 0, 0, strLogPrefix, Erl, Err.Description, True)
            status = TIDStatus.tidsError
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Always raises error 4002 to the caller, because there is no Try here; the Return is never
    ''' reached.
    ''' </summary>
    Public Function LicenseStatusGet() As String
        ' ----- License no longer implemented by ACIServer object.
        Err.Raise(4002, , My.Resources.ResourceManager.GetString("str" & CStr(4002)))

        ' ----- Just as a safeguard this should never happen, return that the license is gone
        Return Nothing
    End Function

    ''' <summary>
    ''' The folder goes through PathFix before the export. The function returns the export's result,
    ''' or False when an exception is caught and stored in ErrorMsg.
    ''' </summary>
    Public Function ExportBatchCustomStringStorage(lBatchID As Integer, strFolderPath As String) As Boolean

        Try
10:         Dim oBatchCatalogXml As New BatchCatalogXml

30:         Return oBatchCatalogXml.ExportToXML(lBatchID, ACIFileHelper.PathFix(strFolderPath))

        Catch oExcept As Exception

            ' ----- Set the error message
            m_strErrorMsg = Err.Description

            ' ----- Log and clear the error
            DebugCode.LogError(Err.Number, 0, 0, Err.Source, Erl, Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' Script-test mode is decided once, here, and applies to every insert made by this instance.
    ''' </summary>
    Public Sub New()
        'Read the KEYWORD from the setting folders disigned for 
        Try
            Dim strScriptTest As String

            m_bScriptTest = False

            ' Only the exact string "1" turns the mode on. A missing setting, any other value or a
            ' read failure leaves it False.
            strScriptTest = CStr(AscentInfo.GetRegistrySetting("ScriptTest", "", False))
30:         m_bScriptTest = (strScriptTest = "1")
        Catch oExcept As Exception
            m_strErrorMsg = Err.Description

            DebugCode.LogError(Err.Number, 0, 0, Err.Source, Erl, Err.Description, False)
        End Try
    End Sub
    ''' <summary>
    ''' Makes repeated Dispose calls harmless, because the cleanup runs only the first time.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Cleanup runs whether disposing is True or False, and the class declares no finalizer
        ' that calls it.
        If Not Me.disposedValue Then
            If m_oBatchInsert IsNot Nothing Then
                m_oBatchInsert.Dispose()
                m_oBatchInsert = Nothing
            End If

            If m_oWorkflow IsNot Nothing Then
                ' The empty Using block simply disposes the controller; the field is not cleared
                ' afterwards.
                Using m_oWorkflow
                End Using
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Standard dispose pattern: clean up through the overload, then tell the garbage collector
    ''' that no finalization is needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
