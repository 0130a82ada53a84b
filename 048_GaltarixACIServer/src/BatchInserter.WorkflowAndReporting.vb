' Sets up reporting and workflow handling for a batch being inserted, reading the batch's create
' and unlock data held in instance fields. CallWorkflowBatchOpen and CallWorkflowAgents follow the
' same path: CreateReportingSession opens a reporting session and batch, BuildCachedCaptureValues
' hands batch-level values to the workflow controller, the workflow call fills a recordset array,
' and CloseSession then gives ReportClose the batch fields, pages and documents, ending with the
' batch session's Close. The site, station and user identity is worked out once and cached in a
' shared field for every inserter. ImportBatchStats and UpdateACISBatch are independent steps: one
' loads a tracking file if present, the other records batches from sources older than 6.0.
Option Strict Off
Imports System.Runtime.InteropServices
Imports System.Xml
Imports ACCFGLib
Imports Galtarix.AscentCapture
Imports Galtarix.AscentCapture.CaptureDataObjectsCom
Imports Galtarix.Capture.ReportingCom
Imports AscentDB.Interop
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.ACSBST.Interop
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.Capture.ACWFLib
Imports KFXFILESYSTEM.Interop
Imports Galtarix.KfxFileSys.Interop

Partial Friend Class BatchInserter
    Implements IDisposable

    ''' <summary>
    ''' Lazily builds the shared session identity on first read and returns the same cached object
    ''' afterwards, so changes to the interactive user or profile settings after the first read are
    ''' not seen by any later inserter in the process.
    ''' </summary>
    Private Shared ReadOnly Property BatchInserterSessionInfo() As InsertBatchSessionInfo
        Get
            If sm_oInsertBatchSessionInfo Is Nothing Then
                ' Bug 100230. TCN Server picks current user as the user who last modified the batch for history
                ' Get the interactive user's name and description and use that instead
                Dim oSiteInfo As SiteInfo = New SiteInfo
                ' Defaults stay empty or zero when user profiles are off; a profile ID of zero is
                ' what sends the code to the interactive-user lookup further down.
                Dim sInteractiveUserName As String = ""
                Dim sInteractiveUser As String = ""
                Dim sInteractiveUserDesc As String = ""
                Dim nInteractiveUserProfileId As Integer = 0

                ' The batch catalog database is opened here only to ask whether user profiles are
                ' enabled, and is disposed when the Using block ends.
                Using oBatchCatDB As BCDBCom.BatchCatDBClient = New BCDBCom.BatchCatDBClient
                    oBatchCatDB.OpenDatabase()

                    ' Are User profiles enabled in this system?
                    If oBatchCatDB.IsUserProfilesEnabled Then
                        ' Yes,
                        ' Get the SessionProxy user name and UserProfileId to create the
                        ' session's owner
                        Using oProfileData As Galtarix.PrivateProfileData.ProfileData = New Galtarix.PrivateProfileData.ProfileData()
                            ' Profile data supplies all four identity values together, including
                            ' the profile ID tested below.
                            sInteractiveUser = oProfileData.UserID
                            sInteractiveUserName = oProfileData.UserName
                            sInteractiveUserDesc = oProfileData.UserDescription
                            nInteractiveUserProfileId = oProfileData.UserProfileID
                        End Using
                    End If
                End Using

                ' Because when we have the issue about first time setup for user profile and remember password capture module when login. The cached user profile
                ' information haven't get updated yet mean while LaunchScan?.exe called and this exe will call the CLNIOU.exe from AscentScan to pick up the interactive user information in
                ' CLNIOU.exe we only know if Key_Name = ClientObject, Key_Type = 10002 and Key_SubType = 10002 we get the last interactive user
                ' but in this scenario the information of the last interactive user not in the database yet.
                ' In this case, interactive user will be DBUserGUID and LastInteractiveUserName,LastInteractiveUserDesc will be empty
                ' Fix Bug 144863
                Dim oIbstCur As Galtarix.ACSBST.CBst
                ' The COM object is wrapped in a ComDisposer so it is released when the Using
                ' block ends, even if Init or GetInteractiveUser throws.
                oIbstCur = New Galtarix.ACSBST.CBstClass
                Using New Galtarix.RENLETEC.Interop.ComDisposer(oIbstCur)
                    ' Runs when profiles are disabled or the profile reported ID zero; user ID and
                    ' user name both become the interactive user string, while the description
                    ' keeps whatever was read above, which is empty when profiles are off.
                    If (nInteractiveUserProfileId = 0) Then
                        ' Init must come before GetInteractiveUser, and Cleanup follows the read
                        ' inside the same branch.
                        oIbstCur.Init("<BST_INIT_KEY>")
                        sInteractiveUser = oIbstCur.GetInteractiveUser()
                        sInteractiveUserName = sInteractiveUser
                        oIbstCur.Cleanup()
                    End If
                End Using

                ' The site ID is stored as a string through CStr; everything else is copied as
                ' read, and this object is what CreateReportingSession and
                ' BuildCachedCaptureValues read from.
                sm_oInsertBatchSessionInfo = New InsertBatchSessionInfo()
                sm_oInsertBatchSessionInfo.SiteId = CStr(oSiteInfo.SiteID)
                sm_oInsertBatchSessionInfo.SiteName = oSiteInfo.SiteName
                sm_oInsertBatchSessionInfo.StationID = AscentInfo.StationID
                sm_oInsertBatchSessionInfo.UserID = sInteractiveUser
                sm_oInsertBatchSessionInfo.UserName = sInteractiveUserName
                sm_oInsertBatchSessionInfo.UserDesc = sInteractiveUserDesc
                sm_oInsertBatchSessionInfo.UserProfileID = nInteractiveUserProfileId
            End If

            Return sm_oInsertBatchSessionInfo
        End Get
    End Property

    ' support the reports feature, change the way documents are included in the reports.
    '  refer to the inserter code for more details, they should be identical. If a new method of
    '  DocumentCollection is added, this method must be changed.
    Private Sub ReportClose(ByRef oBatchSession As BatchSession, iState As Integer, ByRef pKdoBatchDb As KdoDatabase, ByRef pRecordsets As IKdoRecordsetArray)
        ' Finds the UserField, BatchPage, BatchDocument and BatchField recordsets in the array
        ' filled by the workflow call, opens page and document recordsets itself when the array
        ' lacks them, builds batch field, page and document collections, and passes them with the
        ' batch state to the session's Close. Each bXxxRecCreated flag is True when the recordset
        ' came from the array; the Finally block closes only those with a False flag, because the
        ' array's recordsets are disposed by the caller.
        Dim fldRec As Galtarix.IKdoLib.IKdoRecordset = Nothing
        Dim bFldRecCreated As Boolean = False
        Dim pageRec As Galtarix.IKdoLib.IKdoRecordset = Nothing
        Dim bPageRecCreated As Boolean = False
        Dim docRec As Galtarix.IKdoLib.IKdoRecordset = Nothing
        Dim bDocRecCreated As Boolean = False
        Dim oFlds As Galtarix.IKdoLib.IKdoRecordset = Nothing
        Dim i As Integer

        Dim sField As String
        Dim sValue As String
        Dim lDocId As Long
        Dim lFormDefID As Long
        ' Each array entry is matched by table name; if two entries share a table name, the later
        ' one wins. The BatchField recordset has no flag and is never closed here.
        For i = 0 To pRecordsets.Count - 1
            Dim oRecord As Galtarix.IKdoLib.IKdoRecordset = pRecordsets.GetItem(i)
            Select Case oRecord.Table
                Case "UserField"
                    fldRec = oRecord
                    bFldRecCreated = True
                Case "BatchPage"
                    pageRec = oRecord
                    bPageRecCreated = True
                Case "BatchDocument"
                    docRec = oRecord
                    bDocRecCreated = True
                Case "BatchField"
                    oFlds = oRecord
            End Select
        Next

        ' Without a BatchPage entry, every page is read through a stored procedure and indexed on
        ' PageID, DocID and OrderNumber so child recordsets can be opened by key below.
        If pageRec Is Nothing Then
            Dim pKdoCmd As KdoCommand = pKdoBatchDb.GetNewCommand("procOpenPages_002", CommandType.kdoCMD_STOREDPROC)
            pageRec = pKdoCmd.OpenRecordset
            pageRec.Index("PageID", "DocID", "OrderNumber")
        End If
        ' The document recordset is likewise opened and indexed on DocID, FolderID and OrderNumber
        ' when the array has no BatchDocument entry.
        If docRec Is Nothing Then
            Dim pKdoCmd As KdoCommand = pKdoBatchDb.GetNewCommand(SP_PROCDOCUMENTS, CommandType.kdoCMD_STOREDPROC)
            docRec = pKdoCmd.OpenRecordset
            docRec.Index("DocID", "FolderID", "OrderNumber")
        End If

        Try

            ' Batch fields stay empty when no UserField recordset was found; each UserField row
            ' adds one name and value pair.
            Dim oBFs As New Galtarix.Capture.ReportingCom.BatchFieldCollection

            ' if there are batch fields, get them so they can be reported
            If Not fldRec Is Nothing Then
                fldRec.MoveFirst()
                Do While Not fldRec.EOF
                    sField = fldRec.FieldValueString("Name")
                    sValue = fldRec.FieldValueString("Value")
                    oBFs.AddBatchField(sField, sValue)
                    fldRec.MoveNext()
                Loop
            End If

            ' build a list (PageCollection) of the pages to be included in the report
            ' need to include the pages that were deleted before the user set the batch as complete
            ' this should be done before adding documents, so the pages attempted is at least as large
            ' as the pages included in documents.
            Dim oPages As New PageCollection
            Dim pagesKDO As Galtarix.IKdoLib.KdoRecordset
            ' The child recordset is opened with key -1 instead of a document ID; the KcRecordset
            ' wrapper releases it when the Using block ends.
            pagesKDO = pageRec.IndexedOpenChildRecordset(-1)
            Using oRecord As New KcRecordset(pagesKDO)
                pagesKDO.MoveFirst()
                While Not pagesKDO.EOF()
                    Dim sId As String = pagesKDO.FieldValueString("PageGUID")
                    oPages.AddPage(sId)
                    pagesKDO.MoveNext()
                End While
            End Using

            ' Each document row becomes one report document keyed by its BatchDocGUID.
            Dim oDocs As New DocumentCollection

            docRec.MoveFirst()
            While Not docRec.EOF
                Dim oDoc As Capture.ReportingCom.Interfaces.IDocument
                oDoc = oDocs.AddDocument(docRec.FieldValueString("BatchDocGUID"))

                ' this document was completed at the WS or won't be inserted without batch being completed
                oDoc.IsCompleted = True

                ' lDocId selects both this document's index fields and its pages below; a
                ' FormDefID of zero skips the form lookup, because the If test relies on Option
                ' Strict Off turning a non-zero Long into True.
                lDocId = docRec.FieldValueLong("DocID")
                lFormDefID = docRec.FieldValueLong("FormDefID")

                'need to write information about forms known to the batch
                If lFormDefID Then
                    ' A new setup database is opened for each document that has a form type.
                    ' It is closed in the Finally after the KcDatabase wrapper is disposed.
                    Dim pKdoDB As KdoDatabase = GetSetupDatabase()
                    Try
                    Using oRecord As New KcDatabase(pKdoDB)
                        ' Two lookups in the setup database: the form definition gives the form
                        ' type name and a DocDefID, and that DocDefID then gives the document
                        ' class name.
                        Dim pKdoCmd As KdoCommand = pKdoDB.GetNewCommand("qryFormDef_FromID", CommandType.kdoCMD_STOREDPROC)
                        Using oRecord2 As New KcCommand(pKdoCmd)
                            pKdoCmd.AddParameter("FormDefID", lFormDefID, , ParameterType.kdoPARAM_INPUT)
                            Dim FormDefRec As KdoRecordset = pKdoCmd.OpenRecordset()
                            Using oRecord3 As New KcRecordset(FormDefRec)
                                Dim sFormType As String = FormDefRec.FieldValueString("Name")
                                oDoc.FormTypeName = sFormType
                                Dim lDocDefID As Long = FormDefRec.FieldValueLong("DocDefID")
                                ' Reassigning pKdoCmd does not release the first command; oRecord2
                                ' still holds it and disposes it when its block ends.
                                pKdoCmd = pKdoDB.GetNewCommand("qryDocumentDef_FromID", CommandType.kdoCMD_STOREDPROC)
                                Using oRecord4 As New KcCommand(pKdoCmd)
                                    Using oRecord5 As New KcParameter(pKdoCmd.AddParameter("DocDefID", lDocDefID, , ParameterType.kdoPARAM_INPUT))
                                        Dim DocDefRec As KdoRecordset = pKdoCmd.OpenRecordset()
                                        Using oRecord6 As New KcRecordset(DocDefRec)
                                            Dim sDocClass As String = DocDefRec.FieldValueString("Name")
                                            oDoc.DocumentClassName = sDocClass
                                        End Using  'oRecord6
                                    End Using  'oRecord5
                                End Using  'oRecord4

                                ' The document's recognition confidence is compared with the
                                ' form's minimum; it must be strictly greater, so with Confidence
                                ' 80 and RecConfidenceMin 80 the document is not marked confident,
                                ' while 81 would be.
                                Dim nConf As Short = 0
                                nConf = docRec.FieldValueShort("Confidence")
                                oDoc.FormIdConfidence = nConf

                                Dim nConfMin As Short = FormDefRec.FieldValueShort("RecConfidenceMin")
                                If nConf > nConfMin Then
                                    oDoc.IsFormIdConfident = True
                                Else
                                    oDoc.IsFormIdConfident = False
                                End If
                            End Using  'oRecord3
                        End Using  'oRecord2
                        ' Index fields are reported only for documents that have a form type,
                        ' since this block sits inside the FormDefID test, and only when the
                        ' workflow supplied a BatchField recordset.
                        If Not oFlds Is Nothing Then
                            Dim fieldRec As Galtarix.IKdoLib.IKdoRecordset = oFlds.IndexedOpenChildRecordset(lDocId)
                            Using oRecord7 As New KcRecordset(fieldRec)
                                fieldRec.MoveFirst()
                                Do While Not fieldRec.EOF
                                    Dim sName As String = fieldRec.FieldValueString("Name")
                                    Dim sValue2 As String = fieldRec.FieldValueString("Value")
                                    Dim oIF As Capture.ReportingCom.Interfaces.IIndexField = oDoc.AddField(sName, sValue2)
                                    oIF.KeyStrokes = fieldRec.FieldValueShort("KeyStrokes")
                                    Dim lRow As Long = fieldRec.FieldValueLong("RowNumber")
                                    ' RowNumber is one-based in the table and zero-based in the
                                    ' report: RowNumber 1 gives RowId 0, and RowNumber 0 gives -1.
                                    oIF.RowId = lRow - 1
                                    oIF.Confidence = fieldRec.FieldValueShort("ConfidenceVal")
                                    oIF.ConfidentCharacters = fieldRec.FieldValueShort("ConfidentChars")
                                    fieldRec.MoveNext()
                                Loop
                            End Using  'oRecord7
                        End If
                    End Using  'oRecord1
                    Finally
                        ' Closing here runs after the KcDatabase wrapper is disposed and also when
                        ' a lookup throws, so each per-document setup database is closed.
                        CloseDatabase(pKdoDB)
                    End Try
                End If

                ' add the pages for the document
                Dim documentPageRecord As KdoRecordset = pageRec.IndexedOpenChildRecordset(lDocId)
                ' Pages are added for every document, with or without a form type, using the child
                ' recordset selected by this row's DocID.
                Using oRecord8 As New KcRecordset(documentPageRecord)
                    documentPageRecord.MoveFirst()
                    Do While Not documentPageRecord.EOF
                        Dim sPageGUID As String = documentPageRecord.FieldValueString("PageGUID")
                        oDoc.AddPage(sPageGUID)
                        documentPageRecord.MoveNext()
                    Loop
                End Using

                ' next document
                docRec.MoveNext()
            End While

            ' The integer state is cast straight to the reporting enum with no range check, so the
            ' value from the unlock info must already match a BatchState member.
            Dim state As Capture.ReportingCom.Interfaces.BatchState = CType(iState, Capture.ReportingCom.Interfaces.BatchState)
            ' Only this call sends the collected report data; if anything above throws, nothing is
            ' reported for the batch.
            oBatchSession.Close(state, oBFs, oPages, oDocs)
        Catch
            ' The exception is rethrown unchanged, so the Finally cleanup still runs and the
            ' caller's handler sees the original error.
            Throw
        Finally
            ' Releases only the recordsets opened in this method, closing each one before the COM
            ' reference is released.
            If bPageRecCreated = False Then
                ' This code may be redundant, but it at least
                ' guarentees we're not leaking the object. Previous code did not release the object
                ' guaranteed
                If Not (IsNothing(pageRec)) Then
                    pageRec.Close()
                    If Marshal.IsComObject(pageRec) Then Marshal.ReleaseComObject(pageRec)
                    pageRec = Nothing
                End If
            End If

            If bDocRecCreated = False Then
                ' This code may be redundant, but it at least
                ' guarentees we're not leaking the object. Previous code did not release the object
                ' guaranteed
                If Not (IsNothing(docRec)) Then
                    docRec.Close()
                    If Marshal.IsComObject(docRec) Then Marshal.ReleaseComObject(docRec)
                    docRec = Nothing
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Create the Report batch session object and Import the workflow/batch level data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateReportingSession() As BatchSession
        ' When reporting is disabled this returns Nothing; callers then pass no edit session to
        ' the workflow and CloseSession returns at once.
        Dim sessinfo As New Galtarix.Capture.ReportingCom.SessionInfo
        If sessinfo.ReportingEnabled = False Then
            Return Nothing
        End If

        Dim bainfo As New Galtarix.Capture.ReportingCom.BatchInfo
        Dim oSiteInfo As New SiteInfo

        ' The module ID is chosen by the Remote flag; the module name is the same either way.
        If m_BatchInserterFlags.Remote = True Then
            sessinfo.ModuleId = "ACIRSA.exe"
        Else
            sessinfo.ModuleId = "ACScv.exe"
        End If

        sessinfo.ModuleName = "TCN Server"
        ' Site, station and user come from the shared cached identity, so every session opened in
        ' the process reports the same operator.
        sessinfo.SiteId = BatchInserterSessionInfo.SiteId
        sessinfo.SiteName = BatchInserterSessionInfo.SiteName
        sessinfo.Station = BatchInserterSessionInfo.StationID
        sessinfo.UserName = BatchInserterSessionInfo.UserName
        sessinfo.UserId = BatchInserterSessionInfo.UserID

        ' Open a Report Interface session
        m_oRuntimeSession.OpenSession(sessinfo)
        ' OpenSession must come before OpenBatch on the runtime session; the batch is described
        ' from the create info, with its GUID as the ID.
        bainfo.ClassName = m_oCreateInfo.strBatchClassName
        bainfo.Description = m_oCreateInfo.strBatchDesc
        bainfo.Id = m_oCreateInfo.strBatchGUID
        bainfo.Name = m_oCreateInfo.strBatchName
        bainfo.Priority = m_oCreateInfo.lPriority
        Return m_oRuntimeSession.OpenBatch(bainfo)
    End Function

    ''' <summary>
    ''' Does nothing when reporting is off; otherwise reports the batch with the current unlock
    ''' state and batch database, then closes the runtime session.
    ''' </summary>
    Private Sub CloseSession(ByRef oBatchSession As Capture.ReportingCom.BatchSession, ByRef pRecordsets As Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray)
        'Close the report date in this method.
        If oBatchSession Is Nothing Then Exit Sub

        ' Uses whatever lState holds at this point, after the workflow call has run.
        ReportClose(oBatchSession, m_oUnlockInfo.lState, m_oBatchKdoDatabase, pRecordsets)

        ' Callers set their session variable to Nothing after this returns so their Finally blocks
        ' do not close the runtime session a second time.
        m_oRuntimeSession.CloseSession()
    End Sub

    ' Utility to open up a database
    Private Function GetSetupDatabase() As Galtarix.IKdoLib.KdoDatabase
        ' Each call opens a new database that the caller must close; ReportClose does so in its
        ' Finally through CloseDatabase.
        Dim db As KdoDatabase
        db = New KdoDatabase
        db.ActivatePassword = "<SETUP_DATABASE_PASSWORD>"
        db.Open()
        ' Recordset caching is switched on after Open, for the lookups made on this connection.
        db.CacheRecordsets = True
        Return db
    End Function

    ''' <summary>
    ''' Keys match reporting table field names; the dictionary indexer overwrites on a repeated key
    ''' instead of throwing, and a new dictionary is built on every call.
    ''' </summary>
    Private Function BuildCachedCaptureValues() As Generic.Dictionary(Of String, String)
        Dim oSiteInfo As New SiteInfo

        Dim cachedCaptureValues As New Generic.Dictionary(Of String, String)

        ' Add to the cached values the batch level values.
        ' These are just the ones that match the reporting table fields
        cachedCaptureValues("Batch ID") = CStr(m_oCreateInfo.lExternalBatchID)
        cachedCaptureValues("Batch Name") = m_oCreateInfo.strBatchName
        cachedCaptureValues("Batch Description") = m_oCreateInfo.strBatchDesc
        cachedCaptureValues("Batch Reference ID") = m_oCreateInfo.strBatchReferenceID
        cachedCaptureValues("Batch Creator's Station ID") = m_oCreateInfo.strCreateUserID
        ' Date and time are split into two strings using the current culture's short formats, so
        ' the stored text changes with the machine's regional settings.
        cachedCaptureValues("Batch Creation Date") = m_oCreateInfo.dtmCreationDate.ToShortDateString
        cachedCaptureValues("Batch Creation Time") = m_oCreateInfo.dtmCreationDate.ToShortTimeString
        cachedCaptureValues("Batch GUID") = m_oCreateInfo.strBatchGUID
        cachedCaptureValues("Batch Class Name") = m_oCreateInfo.strBatchClassName
        cachedCaptureValues("Document Count") = CStr(m_oCreateInfo.lActualDocs)
        cachedCaptureValues("Scan Operator's Scanner Model") = m_oCreateInfo.strScannerModel
        cachedCaptureValues("Scan Operator's Scanner Manufacturer") = m_oCreateInfo.strScannerManufacturer

        ' Added to the cached values the reporting only values.
        cachedCaptureValues("Site ID") = BatchInserterSessionInfo.SiteId
        ' These operator values come from the shared session identity, not from the batch being
        ' inserted.
        cachedCaptureValues("Station ID") = BatchInserterSessionInfo.StationID
        cachedCaptureValues("Operator User ID") = BatchInserterSessionInfo.UserID
        cachedCaptureValues("Operator Name") = BatchInserterSessionInfo.UserName
        cachedCaptureValues("Operator Description") = BatchInserterSessionInfo.UserDesc
        Return cachedCaptureValues
    End Function

    ''' <summary>
    ''' Opens a reporting session, runs the workflow batch-open event, then reports and closes the
    ''' session; failures are logged and not rethrown, so insertion continues.
    ''' </summary>
    Private Sub CallWorkflowBatchOpen()
        Using objectErrorHandler As New KDBLog
            Dim recArray As IKdoRecordsetArray = Nothing
            Dim OpenReportSession As BatchSession = Nothing
            Try
                ' The workflow fills this array with the recordsets it opens, and ReportClose
                ' reuses them before the array is disposed.
                recArray = New KdoRecordsetArray
                OpenReportSession = CreateReportingSession()
                Dim editSession As Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession = Nothing

                If OpenReportSession IsNot Nothing Then
                    editSession = OpenReportSession.GetEditSession()
                End If

                ' Typed as Object because the controller's CachedGaltarixValues property is
                ' assigned late-bound.
                Dim cachedGaltarixValues As Object = BuildCachedCaptureValues()

                ' The controller is created once per inserter and reused on later calls; the
                ' cached values are assigned again in both branches so each call sees current
                ' batch data.
                If m_oWorkflow Is Nothing Then
100:                    m_oWorkflow = New ACWorkflowController()
                    m_oWorkflow.CachedGaltarixValues = cachedGaltarixValues

200:                    m_oWorkflow.InvokeBatchOpen(
                    m_oBatchKdoDatabase,
                    m_oCreateInfo.lExternalBatchID,
                    15000,
                    False,
                    m_oUnlockInfo.lState,
                    m_oUnlockInfo.lQueueID,
                    m_oUnlockInfo.lProcessID,
                    m_oUnlockInfo.strNextSiteGUID,
                    m_oUnlockInfo.strNextSiteName,
                    m_oUnlockInfo.eBatchType,
                    m_oUnlockInfo.lErrorCode,
                    m_oUnlockInfo.strErrorText,
                    recArray,
                    editSession,
                    Nothing,
                    Nothing,
                    Nothing)
                Else
                    ' The same constant 15000 appears in CallWorkflowAgents, where a process ID of
                    ' 15000 triggers an admin-process lookup.
                    m_oWorkflow.CachedGaltarixValues = cachedGaltarixValues
                    m_oWorkflow.InvokeBatchOpen(
                    m_oBatchKdoDatabase,
                    m_oCreateInfo.lExternalBatchID,
                    15000,
                    False,
                    m_oUnlockInfo.lState,
                    m_oUnlockInfo.lQueueID,
                    m_oUnlockInfo.lProcessID,
                    m_oUnlockInfo.strNextSiteGUID,
                    m_oUnlockInfo.strNextSiteName,
                    m_oUnlockInfo.eBatchType,
                    m_oUnlockInfo.lErrorCode,
                    m_oUnlockInfo.strErrorText,
                    recArray,
                    editSession,
                    Nothing,
                    Nothing,
                    Nothing)
                End If

                ' CloseSession must run before the array is disposed, because ReportClose reads
                ' recordsets from it.
                CloseSession(OpenReportSession, recArray)
                OpenReportSession = Nothing

                ' Clearing the variable after Dispose stops the Finally block from disposing the
                ' array a second time.
                recArray.Dispose()
                recArray = Nothing

            Catch ex As Exception
                ' The Err object carries the exception's number, source and description, and the
                ' failure is logged and swallowed.
                Dim sSource As String = "BatchInserter.CallWorkflowBatchOpen (" & Erl() & ")"
                If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource
                Call DebugCode.LogError(Err.Number, 0, 0, sSource, Erl(), Err.Description, True)
            Finally
                ' Reached with a live session only when an exception came before CloseSession, so
                ' the runtime session is still closed.
                If OpenReportSession IsNot Nothing Then m_oRuntimeSession.CloseSession()
                If recArray IsNot Nothing Then recArray.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' For source batches of version 6.0 or later, runs the workflow agents with reporting around
    ''' them, then writes the routing decision (next process, queue and state) into the batch row.
    ''' </summary>
    Private Sub CallWorkflowAgents()
        Using objectErrorHandler As New KDBLog
            Dim recArray As IKdoRecordsetArray = Nothing
            Dim OpenReportSession As BatchSession = Nothing
            Try
                Dim lNewSiteProcID As Integer
                Dim rec As Galtarix.IKdoLib.KdoRecordset

                If SourceBatchIsAtLeastVersion(6, 0) Then
                    ' The flag is always True here and is passed as the agents call's third
                    ' argument.
                    Dim bFlag As Boolean = True ' In fact, there is no flag distinguish the batch is remote/insert, skip first enter workflow agent by default.

                    recArray = New KdoRecordsetArray
                    OpenReportSession = CreateReportingSession()
                    Dim editSession As Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession = Nothing

                    If OpenReportSession IsNot Nothing Then
                        editSession = OpenReportSession.GetEditSession()
                    End If

                    Dim cachedGaltarixValues As Object = BuildCachedCaptureValues()

                    If m_oWorkflow Is Nothing Then
100:                        m_oWorkflow = New ACWorkflowController()
                        m_oWorkflow.CachedGaltarixValues = cachedGaltarixValues
200:                        m_oWorkflow.InvokeWorkflowAgents_v3(
                        m_oBatchKdoDatabase,
                        m_oCreateInfo.lExternalBatchID,
                        bFlag,
                        15000,
                        False,
                        m_oUnlockInfo.lState,
                        m_oUnlockInfo.lQueueID,
                        m_oUnlockInfo.lProcessID,
                        m_oUnlockInfo.strNextSiteGUID,
                        m_oUnlockInfo.strNextSiteName,
                        m_oUnlockInfo.eBatchType,
                        m_oUnlockInfo.lErrorCode,
                        m_oUnlockInfo.strErrorText,
                        recArray,
                        editSession,
                        Nothing,
                        Nothing,
                        Nothing)
                    Else
                        m_oWorkflow.CachedGaltarixValues = cachedGaltarixValues
                        m_oWorkflow.InvokeWorkflowAgents_v3(
                        m_oBatchKdoDatabase,
                        m_oCreateInfo.lExternalBatchID,
                        bFlag,
                        15000,
                        False,
                        m_oUnlockInfo.lState,
                        m_oUnlockInfo.lQueueID,
                        m_oUnlockInfo.lProcessID,
                        m_oUnlockInfo.strNextSiteGUID,
                        m_oUnlockInfo.strNextSiteName,
                        m_oUnlockInfo.eBatchType,
                        m_oUnlockInfo.lErrorCode,
                        m_oUnlockInfo.strErrorText,
                        recArray,
                        editSession,
                        Nothing,
                        Nothing,
                        Nothing)
                    End If

                    ' Reporting closes before the batch row is edited, using the unlock state left
                    ' after the agents ran.
                    CloseSession(OpenReportSession, recArray)
                    OpenReportSession = Nothing
                    recArray.Dispose()
                    recArray = Nothing

                    ' The log records the next site name as it stands after the agents have run.
                    objectErrorHandler.StringLog("Route batch to " & m_oUnlockInfo.strNextSiteName & " based on workflow agent")

400:                    If m_oUnlockInfo.lProcessID = 15000 Then
410:                        lNewSiteProcID = GetAdminProcessIDFromQueue(m_oUnlockInfo.lQueueID)
                    Else
420:                        lNewSiteProcID = m_oUnlockInfo.lProcessID
                    End If

450:                    rec = GetBatchRow()
                    ' Routing example: a process ID of 15000 is replaced by the admin process ID
                    ' looked up from the queue, while any other ID, such as 42, is written
                    ' unchanged.
                    Using objectDispose As New KcRecordset(rec)
                        Dim bRecEdit As Galtarix.IKdoLib.KdoRecordset
                        ' bRecEdit is the same recordset as rec, so the edit, update and close
                        ' apply to the batch row wrapped by the KcRecordset above.
                        bRecEdit = rec
                        'Change the next site ID and process ID to be the admin process ID.
500:                        bRecEdit.Edit() ' After GetBatchRow
                        ' NextSiteProcessID, QueueID and NextSiteState are set together in a
                        ' single Edit and Update.
                        bRecEdit.FieldValue("NextSiteProcessID") = lNewSiteProcID
                        bRecEdit.FieldValue("QueueID") = m_oUnlockInfo.lQueueID
                        bRecEdit.FieldValue("NextSiteState") = m_oUnlockInfo.lState
230:                        bRecEdit.Update() ' bRecEdit.Update
240:                        bRecEdit.Close() ' bRecEdit.Close
                        ' Close has already been called here; the wrapper still disposes the
                        ' recordset when the Using block ends.
                        bRecEdit = Nothing
                    End Using
                End If

            Catch ex As Exception
                Dim sSource As String = "BatchInserter.CallWorkflowAgents (" & Erl() & ")"
                If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource
                Call DebugCode.LogError(Err.Number, 0, 0, sSource, Erl(), Err.Description, True)
            Finally
                ' Closes the runtime session only on the failure path, since the success path
                ' cleared the variable.
                If OpenReportSession IsNot Nothing Then m_oRuntimeSession.CloseSession()
                If recArray IsNot Nothing Then recArray.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Imports statistics from Tracking.xml in the batch folder; the name is appended directly, so
    ''' the folder path must end with a separator, and when the file is absent nothing is imported.
    ''' </summary>
    Private Sub ImportBatchStats()
        Dim sTrackingFilename As String
        Dim oFS As Stats
        Try
            sTrackingFilename = m_strBatchFolder & "Tracking.xml"
            If ACIFileHelper.DoesFileExist(sTrackingFilename) Then
100:                oFS = New Stats

                Dim dtmReceivedAtBatchLevelInExportLocalTime As Date
                ' The received date is used as is for record files of version 3 or later.
                dtmReceivedAtBatchLevelInExportLocalTime = m_oCreateInfo.dateReceived
                ' For older record files the received time is shifted by the difference of the two
                ' time-zone minute values: received 10:00 with a received zone of 120 and a
                ' creation zone of 60 adds 60 minutes, giving 11:00.
                If m_tRecFile.Version < 3 Then
                    ' Versions 1 and 2 record received time in GMT. Add the difference from GMT to the time in GMT.
                    ' This means the timezones cancel out, and dtmReceivedAtBatchLevelInExportLocalTime contains the local time at export
110:                    dtmReceivedAtBatchLevelInExportLocalTime = DateAdd(DateInterval.Minute, m_oCreateInfo.lReceivedTimeZone - m_oCreateInfo.lCreationTimeZone, m_oCreateInfo.dateReceived)
                End If

200:                oFS.ImportBatchStats(dtmReceivedAtBatchLevelInExportLocalTime, m_oUnlockInfo.lProcessID, GetModifiedBatchState(), m_oCreateInfo.strBatchDesc, m_oCreateInfo.lPriority, m_oCreateInfo.lExpectedPages, m_oCreateInfo.lExpectedDocs, m_oCreateInfo.lPagesPerDoc, m_oUnlockInfo.lErrorCode, m_oUnlockInfo.strErrorText, m_oCreateInfo.lExternalBatchID, m_oCreateInfo.strBatchName, sTrackingFilename, m_oBatchKdoDatabase)
            End If
        Catch ex As System.Exception
            ' Import errors are logged and swallowed so the rest of the insertion continues.
            Dim sSource As String = "BatchInserter.ImportBatchStats (" & Erl() & ")"
            If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource
            Call DebugCode.LogError(Err.Number, 0, 0, sSource, Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for source batches older than 6.0, the case CallWorkflowAgents skips, and records
    ''' the batch in the system database through a stored procedure that returns no rows.
    ''' </summary>
    Private Sub UpdateACISBatch()
        Try
            If Not SourceBatchIsAtLeastVersion(6, 0) Then
                'Bug 99510 If we use the RIC to pick up only High priority batches to process, we may leave low priority batches behind.
                Dim oCmd As KdoCommand
                oCmd = m_oKdoDbACSystem.GetNewCommand("procInsertAcisC5Batch", CommandType.kdoCMD_STOREDPROCNOREC)

                Using objectCommand As New KcCommand(oCmd)
                    ' String parameters are sized with Len of their values, so an empty name is
                    ' passed with length zero.
                    Using objectParam As New KcParameter(oCmd.AddParameter("strTID", m_strTID, Len(m_strTID)))
                        Using objectParam2 As New KcParameter(oCmd.AddParameter("strSBatchName", m_oCreateInfo.strBatchName, Len(m_oCreateInfo.strBatchName)))
                            Using objectParam3 As New KcParameter(oCmd.AddParameter("lSBatchID", m_oCreateInfo.lExternalBatchID))
                                ' Each command and parameter wrapper is disposed in reverse order
                                ' as the nested Using blocks end.
                                oCmd.Execute(False)
                            End Using
                        End Using
                    End Using
                End Using
            End If
        Catch ex As System.Exception
            ' Failures are logged with the Err source prefixed and are not rethrown.
            Dim sSource As String = "BatchInserter.UpdateACISBatch (" & Erl() & ")"
            If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource
            Call DebugCode.LogError(Err.Number, 0, 0, sSource, Erl(), Err.Description, True)
        End Try
    End Sub

End Class
