' Moves a locally captured batch to a central site through a network client and follows its status
' there until the local copy can be deleted. The public entry points store the ops session,
' activity log and network controller in fields and lock one batch into m_oAbsBatch. They then
' pick a client through AcquireACINetClient, and either upload (batch_send, then
' BatchPrepareForUpload, batch_Process, TryUpload and ServerNotify) or query status
' (status_CheckServer, then check_AbsBatchStatus). unlock_AbsBatch and batch_Remove release the
' batch and set m_oAbsBatch to Nothing, and most helpers dereference that field, so one instance
' works on one locked batch at a time. Export data is staged in a per-GUID temp folder under the
' local path, which is pruned on success and on failure unless a configuration key keeps it.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Runtime.InteropServices

Imports Galtarix.IKdoLib
Imports Galtarix.AbsDB
Imports Galtarix.ACIS.ACISInterface
Imports Galtarix.ACIS.Remote
Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.DBCopy

Public Class BatchUpload
   Implements IDisposable

   Private Const THIS_FILE As String = "BatchUpload"

   ''' <summary>
   ''' Activity log handed in by each public entry point; status lines, log entries and warnings for
   ''' the current batch go through it.
   ''' </summary>
   Private m_oActivityLog As clsACIActivityLog
   ''' <summary>
   ''' Default install path read in the constructor; it is the base for the batchdb property XML,
   ''' the default image folder and the published-type, script and sample sources.
   ''' </summary>
   Private m_strAscentPath As String
   ''' <summary>
   ''' Local working path read in the constructor; GetUploadSourceFolder appends a GUID and a
   ''' backslash to it without adding a separator of its own.
   ''' </summary>
   Private m_strAscentLocalPath As String
   ''' <summary>
   ''' Ops session supplied by each entry point; it locks, unlocks and deletes the batch held in
   ''' m_oAbsBatch.
   ''' </summary>
   Private m_oOpsSession As AbsOpsSession
   Private m_lErrorNum As Integer
   Private m_strErrorDesc As String

   Private Const absTableBatchCatalog As String = "BatchCatalog"
   ''' <summary>
   ''' Trailing backslash lets it be appended directly, both to the install path for the default
   ''' image folder and to the upload folder for the copied images.
   ''' </summary>
   Private Const absBatchImageFolder As String = "Images\"
   ''' <summary>
   ''' Local OCR and PDF files sit beside the image folder with these suffixes (image dir plus
   ''' ".OCR"), while the upload package keeps them in "OCR\" and "PDF\" subfolders.
   ''' </summary>
   Private Const absAscentLocalOCR As String = ".OCR"
   Private Const absAscentUploadOCR As String = "OCR\"
   Private Const absAscentLocalPDF As String = ".PDF"
   Private Const absAscentUploadPDF As String = "PDF\"

   Private Const cm_strBatchClassXML As String = "BatchClass.XML"

   Private m_bStopSynchronization As Boolean

   ''' <summary>
   ''' Batch locked by the current entry point. unlock_AbsBatch, batch_Remove and Dispose release
   ''' its COM reference and set it to Nothing, after which later unlock calls do nothing.
   ''' </summary>
   Private m_oAbsBatch As AbsBatch
   ''' <summary>
   ''' Client for the central site chosen by AcquireACINetClient; uploads, status queries and site
   ''' names in log lines all use it.
   ''' </summary>
   Private m_oInetClient As ACINetClient
   Private m_oNetWorkController As ACINetClientController

   ''' <summary>
   ''' True when the controller already had a client bound to this batch GUID. On failure, affinity
   ''' marks that site failed and ends the upload at once, and a failed client lookup deletes the
   ''' transfer record and unlocks the batch in state 2.
   ''' </summary>
   Private m_bCentralSiteAffinity As Boolean
   ''' <summary>
   ''' Upper bound in seconds on how long batch_Process keeps retrying; read from BatchUploadTimeout
   ''' in the constructor.
   ''' </summary>
   Private m_nMaxRetrySeconds As Integer
   ''' <summary>
   ''' Passed to LockNextAcisBatch by the next-batch paths; it keeps the DateTime default until the
   ''' SynchronizeStart property is set.
   ''' </summary>
   Private m_dtUtcSynchronizeStart As DateTime

   ''' <summary>
   ''' Set this before CheckStatusNextBatch2 or SendNextBatch so the lock request receives the
   ''' intended start time.
   ''' </summary>
   Public WriteOnly Property SynchronizeStart As DateTime
      Set(value As DateTime)
         m_dtUtcSynchronizeStart = value
      End Set
   End Property


   ' We need to connect to the central site in order to do upload, so might
   ' as well check if current TID status has changed while we are at it.
   Public Function CheckStatusNextBatch(oOpsSession As AbsOpsSession,
                                        oActivityLog As clsACIActivityLog,
                                        oNetWorkController As ACINetClientController,
                                        lBatchID As Integer,
                                        Optional bThrow As Boolean = True) As Integer

      ' Locks the given batch ID, confirms that a transfer record exists for its GUID, and then
      ' asks the server for the status through CheckBatchStatusFromServer.
      Const THIS_METHOD As String = "BatchUpload.CheckStatusNextBatch"

      Try
         ' batch log initialization
         m_oOpsSession = oOpsSession
         m_oActivityLog = oActivityLog
         m_oNetWorkController = oNetWorkController

         ' -1 means the batch could not be locked or was released after a handled error. Otherwise the result is 1 while the server
         ' still holds the batch, or 0 once it is finished or stopped.
         m_oAbsBatch = LockBatchForStatusCheck(lBatchID)
         ' LockBatchForStatusCheck returns Nothing for the lock errors it tolerates, and because
         ' nothing was locked there is nothing to unlock.
         If m_oAbsBatch Is Nothing Then
            Return -1
         End If

         Dim lErrNum = 0
         Dim strErrMsg As String

         ' A batch with no transfer record was never registered for transfer, so it is unlocked in
         ' state 2 with error 1011 before the raise sends control to the Catch.
         Using oTid As New clsACITid ' Checks the existence 
            If oTid.BatchTIDExists(m_oAbsBatch.BatchGUID) = False Then
               strErrMsg = ACIErrorString.GetResString(1011, "")
               lErrNum = 1
               ' Because this unlock clears m_oAbsBatch, the unlock in the Catch below finds
               ' Nothing and does not unlock the batch a second time with state 512.
               unlock_AbsBatch(2, 1011, strErrMsg)
               Err.Raise(1011, , strErrMsg)
            End If
         End Using
      Catch ex As Exception
         ' Any other failure unlocks the batch in state 512 with the current error. The activity
         ' log is checked first because the failure may come before any log is usable.
         unlock_AbsBatch(512, Err.Number, Err.Description)
         If (Not m_oActivityLog Is Nothing) Then m_oActivityLog.LogWrite(4901, Err.Number, Err.Description, GetCurrentAciNetClientSiteName)
         ' With bThrow False the error is only reported and the caller receives -1.
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description, bThrow)
         Return -1
      End Try
      ' Reached only after the lock and the transfer-record check have both succeeded.
      Return CheckBatchStatusFromServer()
   End Function

   Public Function CheckStatusNextBatch2(oOpsSession As AbsOpsSession,
                                         oActivityLog As clsACIActivityLog,
                                         oNetWorkController As ACINetClientController,
                                         ByRef strBatchName As String,
                                         Optional bThrow As Boolean = True) As Boolean

      ' Locks the next ACIS batch rather than a given ID, returns its name through strBatchName,
      ' and reports True when the server status check gives 0 (completed or stopped). No available
      ' batch gives False.
      Const THIS_METHOD As String = "BatchUpload.CheckStatusNextBatch2"

      Dim oAbsBatch As AbsBatch = Nothing
      Try
         ' batch log initialization
         m_oOpsSession = oOpsSession
         m_oActivityLog = oActivityLog
         m_oNetWorkController = oNetWorkController
         ' The synchronize start time limits which next batch this lock request may return.
         m_oAbsBatch = m_oOpsSession.LockNextAcisBatch(7, 15000, 512, Nothing,
                                                    m_dtUtcSynchronizeStart)
         If m_oAbsBatch Is Nothing Then
            Return False
         End If

         ' The name is copied before the transfer-record check, so the caller still learns which
         ' batch was picked when that check fails.
         strBatchName = m_oAbsBatch.Name

         Dim lErrNum = 0
         Dim strErrMsg As String

         Using oTid As New clsACITid ' Checks the existence 
            If oTid.BatchTIDExists(m_oAbsBatch.BatchGUID) = False Then
               strErrMsg = ACIErrorString.GetResString(1011, "")
               lErrNum = 1
               unlock_AbsBatch(2, 1011, strErrMsg)
               Err.Raise(1011, , strErrMsg)
            End If
         End Using
      Catch ex As Exception
         unlock_AbsBatch(512, Err.Number, Err.Description)
         If (Not m_oActivityLog Is Nothing) Then m_oActivityLog.LogWrite(4901, Err.Number, Err.Description, GetCurrentAciNetClientSiteName)
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description, bThrow)
      End Try

      ' The result of 1 from CheckBatchStatusFromServer (submitted or good, so still held by the
      ' server) becomes False here.
      Return CheckBatchStatusFromServer() = 0
   End Function


   ''' <summary>
   ''' Needs m_oAbsBatch locked. With a client, status_CheckServer queries the server and unlocks
   ''' the batch. Submitted or good gives 1, and any other status gives 0.
   ''' </summary>
   Private Function CheckBatchStatusFromServer() As Integer
      Dim lErrNum As Integer
      Dim strErrMsg As String = ""
      If AcquireACINetClient(lErrNum, strErrMsg) Then
         Dim Status As ACITransferStatusEnum = status_CheckServer()
         If Status = ACITransferStatusEnum.ACIS_TRANSFER_SUBMITTED Or Status = ACITransferStatusEnum.ACIS_TRANSFER_GOOD Then
            ''
            ' More than one site might have the same upload batch and therefore
            ' we need this to interrupt the loop below.
            ''
            Return 1
         Else
            ''
            ' upload is either completed or stopped by the central site.
            ''
            Return 0
         End If
      Else
         ' If no client could be acquired, AcquireACINetClient has already put the error number
         ' and text into lErrNum and strErrMsg.
         Dim strBatchName As String = m_oAbsBatch.Name
         ' AcquireACINetClient sets affinity True before looking up the client, so an exception
         ' during that lookup leaves it True and the transfer record is removed here.
         If m_bCentralSiteAffinity = True Then
            RemoveAcisRTransferRecord(m_oAbsBatch.BatchGUID)
            unlock_AbsBatch(2, lErrNum, strErrMsg)
         End If
         ' The caller's Catch sees this error. In CheckStatusNextBatch that Catch unlocks the
         ' batch in state 512 only if it was not already unlocked above.
         Err.Raise(lErrNum, , strErrMsg)
      End If
   End Function

   Public Function SendBatch(oOpsSession As AbsOpsSession,
                             oKdoDbACSystem As KdoDatabase,
                             oActivityLog As clsACIActivityLog,
                             oNetWorkController As ACINetClientController,
                             lBatchID As Integer,
                             Optional bDialogsVisible As Boolean = True) As Boolean
      ' Locks the batch by ID, or the next batch when the ID is 0 or less, and uploads it with a
      ' status check afterwards. It returns True for any status other than submitted, good or
      ' central suspended; for example ACIS_TRANSFER_NOT_DONE, after which the batch has been
      ' removed locally, gives True.
      Const THIS_METHOD As String = "BatchUpload.SendBatch"

      Try
         ' Batch log initialization
         m_oOpsSession = oOpsSession
         m_oActivityLog = oActivityLog
         m_oNetWorkController = oNetWorkController

         ' Get the next batch
         m_oAbsBatch = get_BatchToSend(lBatchID)

         Dim strErrDesc As String = ""
         ' With bCheckStatus True, batch_send asks the server for the status after the upload
         ' instead of unlocking the batch right away.
         Dim bCheckStatus As Boolean = True
         Dim lErrNum As Integer
         ' Connect to the central site
         If AcquireACINetClient(lErrNum, strErrDesc) Then
            ' do upload
            Dim enumStatus As ACITransferStatusEnum

            enumStatus = batch_send(oKdoDbACSystem, bCheckStatus, bDialogsVisible)
            Return (enumStatus <> ACITransferStatusEnum.ACIS_TRANSFER_SUBMITTED And
               enumStatus <> ACITransferStatusEnum.ACIS_TRANSFER_GOOD And
               enumStatus <> ACITransferStatusEnum.ACIS_CENTRAL_SUSPENDED)
         Else
            Dim strBatchName As String = m_oAbsBatch.Name
            If m_bCentralSiteAffinity = True Then
               RemoveAcisRTransferRecord(m_oAbsBatch.BatchGUID)
               unlock_AbsBatch(2, lErrNum, strErrDesc)
            End If
            ' The batch name goes in parentheses before the message, for example "(Batch7) "
            ' followed by the client error text.
            Err.Raise(lErrNum, , "(" & strBatchName & ") " & strErrDesc)
         End If

      Catch ex As Exception
         ' The batch is unlocked in state 512, error 4913 is logged with the site name, and
         ' HandleError is called with its default throw setting.
         unlock_AbsBatch(512, Erl, Err.Description)
         m_oActivityLog.LogWriteString(4913, Err.Description, GetCurrentAciNetClientSiteName)
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   Public Function SendNextBatch(oOpsSession As AbsOpsSession,
                                 oKdoDbACSystem As KdoDatabase,
                                 oActivityLog As clsACIActivityLog,
                                 oNetWorkController As ACINetClientController,
                                 Optional bDialogsVisible As Boolean = True) As Boolean
      ' Locks the next ACIS batch and uploads it without waiting for server status. No batch
      ' available gives False. A finished upload gives True, and with affinity a client failure
      ' also gives True after the batch is unlocked in state 2.
      Const THIS_METHOD As String = "BatchUpload.SendNextBatch"

      Try
         ' Batch log initialization
         m_oOpsSession = oOpsSession
         m_oActivityLog = oActivityLog
         m_oNetWorkController = oNetWorkController

         ' Get the next batch
         m_oAbsBatch = get_NextAcisBatchToSend()

         Dim strErrMsg As String = ""

         If (Not m_oAbsBatch Is Nothing) Then
            ' With bCheckStatus False, batch_send unlocks the batch in state 512 right after the
            ' upload, and the status is checked later through the status entry points.
            Dim bCheckStatus As Boolean = False
            Dim lErrNum As Integer
            ' Connect to the central site
            If AcquireACINetClient(lErrNum, strErrMsg) Then
               ' do upload
               Dim enumStatus As ACITransferStatusEnum

               ' The returned status is not examined; reaching this line means the upload and
               ' notify steps did not throw.
               enumStatus = batch_send(oKdoDbACSystem, bCheckStatus, bDialogsVisible)
               Return True
            Else
               Dim strBatchName As String = m_oAbsBatch.Name
               If m_bCentralSiteAffinity = True Then
                  RemoveAcisRTransferRecord(m_oAbsBatch.BatchGUID)
                  unlock_AbsBatch(2, lErrNum, strErrMsg)
                  Return True
               Else
                  ' Without affinity the error is raised and handled by the Catch below, which
                  ' unlocks the batch in state 512 and makes the method return False.
                  Err.Raise(lErrNum, , "(" & strBatchName & ") " & strErrMsg)
               End If
            End If
         End If
      Catch ex As Exception
         unlock_AbsBatch(512, Err.Number, Err.Description)
         m_oActivityLog.LogWriteString(4913, Err.Description, GetCurrentAciNetClientSiteName)
         ' The False argument keeps HandleError from rethrowing, so control reaches the final
         ' Return False.
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description, False)
      End Try
      Return False
   End Function

   Private Sub MarkedSiteFailed(oKdoDb As KdoDatabase)
      ' Runs the stored procedure procSetAcisRCentralSiteFailed with the current client's central
      ' site GUID, declared with size 38.
      Const THIS_METHOD As String = "BatchUpload.MarkedSiteFailed"
      Try
         Dim oCmd As KdoCommand
         ' Any error here is only logged, so the caller's Throw that follows still rethrows the
         ' original upload exception.
         oCmd = oKdoDb.GetNewCommand("procSetAcisRCentralSiteFailed", CommandType.eStoredProc)
         ' The Using blocks keep the command and parameter wrappers alive only until Execute has
         ' finished.
         Using New KcCommand(oCmd)
            Using New KcParameter(oCmd.AddParameter("strSiteGUID", m_oInetClient.CentralSiteGUID, 38, ParameterType.eParamTypeInput))
               oCmd.Execute(False)
            End Using
         End Using
      Catch oException As Exception
         LogError(Err.Number, , , THIS_METHOD, Erl, Err.Description, True)
      End Try
   End Sub

   '''''''
   '   Sends batch to central site and returns the transfer status.
   Private Function batch_send(oKdoDbACSystem As KdoDatabase, bCheckStatus As Boolean, Optional bDialogsVisible As Boolean = True) As ACITransferStatusEnum
      ' The connection is reset so each send starts from a disconnected client, whichever batch
      ' the client handled before.
      Const THIS_METHOD As String = "BatchUpload.batch_send"
      Try
         ' Reset client to initial/disconnected state.
         m_oInetClient.ResetConnection()

         ' Check to see if the batch contains upload-ready data and prepare it.
         If m_oAbsBatch.State <> 512 Then
            BatchPrepareForUpload(oKdoDbACSystem)

            batch_Process(bDialogsVisible, oKdoDbACSystem)
         End If

         ' The status path unlocks inside status_CheckServer. The other path unlocks here in state
         ' 512 with bRaiseError True, so an unlock failure reaches the Catch.
         If bCheckStatus Then
            Return status_CheckServer()
         Else
            unlock_AbsBatch(512, 0, "", True)
            Return 0
         End If
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   ''''''''''
   ' does the actual uploading process
   '''''''''
   Private Sub batch_Process(bDialogsVisible As Boolean, ByRef oKdoDbACSystem As KdoDatabase)
      ' Runs the upload in two phases: TryUpload until bFinished, then ServerNotify until bDone.
      ' Each phase is retried on its own, so a failed notify never re-sends a package that has
      ' already been uploaded.
      Const THIS_METHOD As String = "BatchUpload.batch_Process"
      Dim lErr As Integer
      Dim bFinished As Boolean = False
      Dim dtStart As DateTime = Now
      Dim bDone As Boolean = False
      Dim nFileCacheID As Integer
      Dim oEx As Exception = Nothing
      Try
         ' The loop ends only when both flags are True; any pass with a failure either loops again
         ' or throws.
         Do While Not (bFinished And bDone)
            If Not bFinished Then
               Try
                  ' TryUpload writes the file cache ID through ByRef, and ServerNotify later sends
                  ' that same ID to the server.
                  bFinished = TryUpload(nFileCacheID, bDialogsVisible, oKdoDbACSystem)
               Catch ex As Exception
                  oEx = ex
                  ' With central-site affinity, an upload failure marks that site failed and
                  ' rethrows at once, with no retry. Without affinity the exception is kept
                  ' here and the retry check below decides.
                  If m_bCentralSiteAffinity = True Then
                     MarkedSiteFailed(oKdoDbACSystem)
                     Throw
                  End If
               End Try
            End If
            ' Runs in the same pass as a successful upload, so a notify step that works at once
            ' adds no extra loop pass.
            If bFinished And Not bDone Then
               Try
                  bDone = ServerNotify(nFileCacheID, bDialogsVisible)
               Catch ex As Exception
                  oEx = ex
               End Try
            End If

            ' retry after grace period
            If Not bFinished Or Not bDone Then
               ' Another pass is allowed only while no more than m_nMaxRetrySeconds have passed
               ' since dtStart and the client's last HTTP error is a web exception. With 120, a
               ' pass failing 121 seconds in rethrows the last exception saved from TryUpload or ServerNotify.
               If DateDiff(DateInterval.Second, dtStart, Now) <= m_nMaxRetrySeconds And WebExceptionCodes.IsWebException(m_oInetClient.LastHttpError) Then
               Else
                  ' oEx holds the most recent exception saved from either step, so an expired
                  ' retry window reports the latest failure.
                  Throw oEx
               End If
            End If
         Loop

         ' Message 111 is logged with the batch name only after both upload and notify have
         ' succeeded.
         m_oActivityLog.LogWrite(111, 0, m_oAbsBatch.Name, GetCurrentAciNetClientSiteName)

         ' lErr stays 2102 while the cleanup runs and is reset after it, so the Catch logs warning
         ' 2102 only when the cleanup itself failed; a failure inside the loop leaves lErr at 0.
         lErr = 2102
         ' Remove the temporary folder and files created for this batch
         CleanupTempBatchFolder(m_oAbsBatch.BatchGUID)
         lErr = 0
      Catch ex As Exception
         Dim lSaBatchState As Integer
         ' Example: a TryUpload failure leaves bFinished False, so the batch returns in state 2
         ' and will be exported again. A failure only in ServerNotify gives 512, and the next
         ' batch_send then skips to the status step.
         If bFinished = False Then
            lSaBatchState = 2
         Else
            lSaBatchState = 512
         End If
         ' Errors in this cleanup are swallowed so HandleException still receives the original
         ' upload exception.
         Try
            If lErr <> 0 Then
               m_oActivityLog.WarningWrite(2102, m_oAbsBatch.BatchGUID, GetCurrentAciNetClientSiteName)
            End If
            CleanupTempBatchFolder(m_oAbsBatch.BatchGUID)
            m_oActivityLog.LogWrite(4921, Err.Number, "(" & m_oAbsBatch.Name & ") " & ex.Message, GetCurrentAciNetClientSiteName)
            unlock_AbsBatch(lSaBatchState, Err.Number, ex.Message)
         Catch ex1 As Exception
         End Try
         HandleException(ex, disposedValue, THIS_METHOD)
      End Try
   End Sub

   Private Function get_BatchToSend(lBatchID As Integer) As AbsBatch
      ' An ID above 0 locks that batch; 0 or a negative ID locks the next batch. Errors go to
      ' HandleError with its default throw setting.
      Const THIS_METHOD As String = "BatchUpload.get_BatchToSend"

      get_BatchToSend = Nothing
      Try
         If lBatchID > 0 Then
            get_BatchToSend = m_oOpsSession.LockBatch2(lBatchID, 15000)
         Else
            get_BatchToSend = m_oOpsSession.LockNextBatch(7, 15000, 10)
         End If
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   ''''''''''
   ' Locks the next ACIS batch to deliver to the central site. This function can
   ' apply custom filters based on site/station affinity.
   '''''''''
   Private Function get_NextAcisBatchToSend() As AbsBatch
      ' Locks the next ACIS batch with a peruse time of 0 and the synchronize start time; the
      ' result is Nothing when the call fails and HandleError does not throw.
      Const THIS_METHOD As String = "BatchUpload.get_NextAcisBatchToSend"
      Dim nPeruseSeconds As Integer = 0

      get_NextAcisBatchToSend = Nothing
      Try
         get_NextAcisBatchToSend = m_oOpsSession.LockNextAcisBatch(7, 15000, 10, Nothing,
                                                                   m_dtUtcSynchronizeStart, nPeruseSeconds, True)
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   '''''''' 
   ' Exports batch class and data locally to the temp folder in preparation for
   ' the client-to-server upload.
   '''''''''
   Private Sub BatchPrepareForUpload(oKdoDbACSystem As KdoDatabase)
      ' Exports the batch data and tracking statistics into a freshly emptied upload folder. The
      ' GUID is copied first because a failure unlocks the batch and clears m_oAbsBatch, while the
      ' cleanup still needs the folder name.
      Const THIS_METHOD As String = "BatchUpload.BatchPrepareForUpload"
      Dim strTID As String = m_oAbsBatch.BatchGUID
      Dim nErrNum As Integer, strErrDesc As String
      Dim nErl As Integer
      With m_oAbsBatch
         Dim strBatchName As String
         Dim strBatchUploadFolder As String
         Try
            ' Try to export Data and Folder
            strBatchName = .Name
            Using dblog As New KDBLog
               dblog.StringLog("BuildNextBatch: found batch: " & strBatchName)
            End Using
            m_oActivityLog.StatusWrite(30001, strBatchName)
            ''''
            ' The output directory is also used during the final template file
            ' generation. Ensure that it is empty, before performing any file
            ' operations.
            ' 
            strBatchUploadFolder = CreateBatchUploadFolder()
            ' after batch exports, populate the ACIS specific folder with data and files


            Using obj As New clsACIBatchData
               obj.ExportBatchData(strBatchUploadFolder, m_oAbsBatch, oKdoDbACSystem)
            End Using

            Using obj As New clsACITracking
               ' Statistics are keyed by the external batch ID and the GUID, and are written into
               ' the same folder as the batch data.
               obj.ExportBatchStats(m_oAbsBatch.ExternalBatchID, strTID, strBatchUploadFolder, m_oActivityLog)
            End Using

         Catch ex As Exception
            ' The error details are copied before the cleanup, so a failure inside the cleanup
            ' cannot change what is reported.
            nErrNum = Err.Number
            strErrDesc = Err.Description
            nErl = Erl
            Try
               If Not m_oAbsBatch Is Nothing Then
                  CleanupTempBatchFolder(strTID)
               End If
               ' State 2 means the export has to be redone. If this call fails, the nested Catch
               ' swallows it and the original error is still reported.
               unlock_AbsBatch(2, Erl, Err.Description)
            Catch ex2 As Exception
            End Try
            HandleError(ex, disposedValue, nErrNum, , , Err.Source & ":" & strErrDesc, Erl, strErrDesc)
         End Try
      End With
   End Sub

   Private Sub UploadBatchData(nFileCacheID As Integer, bDialogsVisible As Boolean)
      ' Compresses the export folder and sends it to the central site under the batch GUID and the
      ' file cache ID. It has no Try of its own, so failures reach batch_Process, where the retry
      ' window applies.
      Const THIS_METHOD As String = "BatchUpload.UploadBatchData"
      Dim strTID As String = m_oAbsBatch.BatchGUID
      Dim strUploadSource As String
      ' after batch exports, populate the ACIS specific folder with data and files
      Using dblog As New KDBLog

         dblog.StringLog("About to upload files.")
         ' This is the same per-GUID folder that BatchPrepareForUpload filled.
         strUploadSource = GetUploadSourceFolder(strTID)

         '-- compress data to prepare it for upload
         CompressUploadData(strUploadSource)

         ' The batch's in-progress text shows message 30021 with the site name during the transfer
         ' and message 30023 after it.
         m_oAbsBatch.SetInProgressInfo(4, ACIErrorString.GetResString(30021, m_oInetClient.CentralSiteName))

         m_oInetClient.FilePut(strUploadSource, strTID, nFileCacheID, bDialogsVisible)

         m_oAbsBatch.SetInProgressInfo(4, ACIErrorString.GetResString(30023, m_oInetClient.CentralSiteName))

         dblog.StringLog("BatchUpload succeeded!")
      End Using
   End Sub

   ''''''''''''
   ' removes batch data from client
   Private Sub batch_Remove()
      ' Called once the central site reports the batch as processed. It marks the transfer as
      ' uploaded, removes the temp folder, deletes the local batch, releases it, and logs 112.
      Const THIS_METHOD As String = "BatchUpload.batch_Remove"
      Try
         ' The ID, GUID and name are copied first because the batch object is deleted and released
         ' further down.
         Dim lBatchID As Integer = m_oAbsBatch.ExternalBatchID
         Dim strTID As String = m_oAbsBatch.BatchGUID
         Dim strBatchName As String = m_oAbsBatch.Name

         ' mark batch as uploaded in transfer database
         Using oTid As New clsACITid
            oTid.SetUploaded(strTID, True, lBatchID)
         End Using

         ' remove local cache directory
         Try
            ' A failed folder cleanup only logs warning 2102 with the hex batch number, and the
            ' batch is still deleted.
            CleanupTempBatchFolder(strTID)
         Catch ex1 As Exception
            m_oActivityLog.WarningWrite(2102, HexBatchNumber(lBatchID), GetCurrentAciNetClientSiteName)
         End Try

         Dim strLeaveBatch As String = Registry.AscentRegKeyGet("RsaLeaveBatch")

         ' With the key set to "1" the method returns with the batch still held, and
         ' status_CheckServer then unlocks it in state 512.
         If strLeaveBatch = "1" Then
            Return ' front door debugging - don't delete batch
         End If

         ' A batch that retains images is deleted through the call that keeps image data; any
         ' other batch is deleted in full.
         If m_oAbsBatch.RetainImages() = True Then
            m_oOpsSession.DelBatchRetainImageData(m_oAbsBatch, 64)
         Else
            m_oOpsSession.DelBatch(m_oAbsBatch, 64)
         End If

         If (Not m_oAbsBatch Is Nothing) Then
            ACIServer.ACIGlobal.ReleaseComObject(m_oAbsBatch)
            m_oAbsBatch = Nothing
         End If

         m_oActivityLog.LogWrite(112, 0, strBatchName, GetCurrentAciNetClientSiteName)
      Catch ex As Exception
         ' A failure here unlocks the batch in state 512 and logs the exception without rethrowing
         ' it.
         unlock_AbsBatch(512, Err.Number, ex.Message)
         LogException(ex, THIS_METHOD)
      End Try
   End Sub

   Private Function CreateBatchUploadFolder() As String
      ' Empties and recreates the per-GUID export folder and returns its path. If the path cannot
      ' be created, any partial folder is pruned before HandleError runs.
      Const THIS_METHOD As String = "BatchUpload.CreateBatchUploadFolder"

      Using obj As New KDBLog
         Dim strTempFolder As String, oFolder As Folder

         strTempFolder = ""
         oFolder = New Folder
         Try
            strTempFolder = GetUploadSourceFolder(m_oAbsBatch.BatchGUID)

            oFolder.Path = strTempFolder
            ' Pruning an existing folder first ensures that only files from this export are
            ' packaged.
            If IO.Directory.Exists(strTempFolder) Then
               oFolder.Prune()
            End If

            oFolder.CreatePath(True)

            obj.VariableLog("oFolder.Path", oFolder.Path)
         Catch ex As Exception
            If IO.Directory.Exists(strTempFolder) Then
               obj.StringLog("Cleaning up temp directory")
               oFolder.Path = strTempFolder
               oFolder.Prune()
            End If
            HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
         End Try

         Return strTempFolder
      End Using
   End Function

   ''''''''
   '  Converts the files/folders into specific content files (XMLs), images (cabs),
   ' and templates (cabs). This specific arrangement makes us dependent on the host
   ' products.
   '''''''''
   Private Sub CompressUploadData(strTempFolder As String)
      ' Turns the export folder into the upload package. It may record image attributes, may pack
      ' the exported files into batch.cab, copies the image, OCR and PDF files, and may pack each
      ' image folder into its own CAB. Registry keys control each option.
      Const THIS_METHOD As String = "BatchUpload.CompressUploadData"

      Using obj As New KDBLog
         Dim strBatchNumber As String
         Dim oFolder As Folder = New Folder()

         Try
            strBatchNumber = ACIGlobal.HexBatchNumber(m_oAbsBatch.ExternalBatchID)
            Dim bCompressImages As Boolean = (Registry.AscentRegKeyGet("RsaCompressImages") = "1")

            ' Attributes are written only when images stay uncompressed: ImgAttrs.XML is built
            ' from the local image folder, skipping attribute value 32.
            If Not bCompressImages Then '-- Make sure the image attributes are saved before compression.
               oFolder.Path = GetImagePath() + strBatchNumber
               If My.Computer.FileSystem.DirectoryExists(oFolder.Path) Then
                  Dim oFileAttribList = New FileAttrList()
                  oFileAttribList.SkipAttr = 32
                  oFileAttribList.WriteAttrList(strTempFolder & "ImgAttrs.XML", oFolder.Path)
                  oFileAttribList = Nothing
               End If
            End If

            '-- Build a CAB to hold compressed content
            Dim oCab As CabLibCom.Cab = Nothing

            ' The CAB is built before the image files are copied, so batch.cab holds only the
            ' exported data files and not the images.
            If Registry.AscentRegKeyGet("RsaCompressXmlFiles") = "1" Then
               Dim strTargetFileName As String = My.Computer.FileSystem.CombinePath(strTempFolder, "batch.cab")
               oCab = New CabLibCom.Cab

               oCab.CompressFolder(strTargetFileName, strTempFolder)

               ' remove any other files in the folder now that they are in the CAB
               Dim oDirInfo As IO.DirectoryInfo
               Dim fiFiles As IO.FileInfo()
               oDirInfo = New IO.DirectoryInfo(strTempFolder)

               Dim i As Integer
               ' GetFiles returns files only, so subfolders stay; every top-level file except
               ' batch.cab is deleted, and the name test ignores case.
               fiFiles = oDirInfo.GetFiles()

               For i = 0 To fiFiles.Length - 1
                  If LCase(fiFiles(i).Name) <> "batch.cab" Then
                     ACIFileHelper.KillFile(fiFiles(i).FullName)
                  End If
               Next
            End If

            '-- Copy files without compression.
            CopyFilesToUploadFolder(strTempFolder)

            If (bCompressImages) Then
               '-- Compress the image folders into a CAB files.
               Dim oFilesystem As KfxFileSys.KfxRobustFilesystem = New KfxFileSys.KfxRobustFilesystemClass
               Using oCompressExclusion As New ComDisposer(oFilesystem)

                  If oCab Is Nothing Then
                     oCab = New CabLibCom.Cab()
                  End If
                  If My.Computer.FileSystem.DirectoryExists(strTempFolder + absBatchImageFolder) Then
                     ' Each subfolder becomes a CAB next to it and is then removed; for example
                     ' "Images\X" becomes "Images\X.cab".
                     For Each strSubFolder As String In My.Computer.FileSystem.GetDirectories(strTempFolder + absBatchImageFolder)
                        oCab.CompressFolder(strSubFolder + ".cab", strSubFolder)
                        oFilesystem.RemoveDirectory(strSubFolder, True)
                     Next
                  End If

                  '-- Compress both the SP OCR and PDF folders.
                  Dim strImageFolder As String
                  ' Without a trailing backslash the folder "...\OCR" compresses to "...\OCR.cab",
                  ' which sits beside it in the upload folder.
                  strImageFolder = strTempFolder + "OCR"
                  If My.Computer.FileSystem.DirectoryExists(strImageFolder) Then
                     oCab.CompressFolder(strImageFolder + ".cab", strImageFolder)
                     oFilesystem.RemoveDirectory(strImageFolder, True)
                  End If
                  strImageFolder = strTempFolder + "PDF"
                  If My.Computer.FileSystem.DirectoryExists(strImageFolder) Then
                     oCab.CompressFolder(strImageFolder + ".cab", strImageFolder)
                     oFilesystem.RemoveDirectory(strImageFolder, True)
                  End If
               End Using
               oFilesystem = Nothing
            End If ' bCompressImages = True
         Catch ex As Exception
            ' On any failure the whole temp folder is pruned, cleanup errors are ignored, and the
            ' original exception is logged and rethrown to the retry loop.
            Try
               If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                  obj.StringLog("Cleaning up temp directory")
                  oFolder.Path = strTempFolder
                  oFolder.Prune()
               End If
            Catch ex2 As Exception
            End Try
            LogException(ex, THIS_METHOD, Erl)
            Throw
         End Try
      End Using
   End Sub

   ''' <summary>
   ''' Tells the central site that the package with this cache ID is ready, by sending action 1 with
   ''' the GUID, priority and a record of batch and batch-class metadata. Failures arrive only as
   ''' exceptions, which batch_Process catches and retries.
   ''' </summary>
   Private Function ServerNotify(nFileCacheID As Integer, bInteractive As Boolean) As Boolean
      Dim record As ACIBatchRecord = New ACIBatchRecord
      record.BatchName = m_oAbsBatch.Name
      record.BatchClassID = m_oAbsBatch.BatchDef.BatchDefID
      record.ClassName = m_oAbsBatch.BatchDef.Name
      record.ContainsErrors = m_oAbsBatch.ContainsErrors
      record.CreationDate = m_oAbsBatch.CreateDateTime
      record.CreationSiteTZName = m_oAbsBatch.CreationSiteTZName
      record.CreationTimeZone = m_oAbsBatch.CreationTimeZone
      record.ValProfileKey = m_oAbsBatch.ValProfileKey
      record.BatchClassCreationSiteGUID = m_oAbsBatch.BatchDef.SiteGUID

      '-- front door supports DRA
      m_oInetClient.Action(1, m_oAbsBatch.BatchGUID, m_oAbsBatch.Priority, bInteractive, nFileCacheID, record)
      Return True
   End Function

   '''''''''''
   ' Removes session directory (temporal) after the upload to the central site.
   ' This cleanup is done in both success and failure scenarios. It is not done 
   ' (and so directory left in place) when the RsaLeaveTmpBatch configuration
   ' key is set to 1.
   Private Sub CleanupTempBatchFolder(strTID As String)
      Dim oFolder As Folder
      Dim strCleanupTransferDir As String

      oFolder = New Folder
      strCleanupTransferDir = Registry.AscentRegKeyGet("RsaLeaveTmpBatch")

      ' Only the exact value "1" keeps the folder; any other value removes it.
      If (strCleanupTransferDir = "1") Then
      Else
         oFolder.Path = GetUploadSourceFolder(strTID)

         If My.Computer.FileSystem.DirectoryExists(oFolder.Path) Then
            'ensure removal - do not wait for the periodic purge task given the large data sets
            oFolder.Prune(True)
         End If
      End If
   End Sub

   ''''''''''''
   ' Returns the folder that the batch data will be exported to.
   Private Function GetUploadSourceFolder(strTID As String) As String
      Dim strfolder As String
      ' For example, a local path "C:\Local\" and a TID "G" give "C:\Local\G\". Batch GUIDs and
      ' batch-class GUIDs both pass through here, so each transfer gets its own folder.
      strfolder = m_strAscentLocalPath & strTID & "\"
      Using dblog As New KDBLog
         dblog.ReturnValue = strfolder
      End Using
      Return strfolder
   End Function

   '''''''''''
   ' Constructor
   Public Sub New()
      ' Reads the install and local paths, initialises the configuration, and takes the retry
      ' timeout. Errors are logged without throwing, so the object can exist with these fields
      ' still at their defaults.
      Const THIS_METHOD As String = "BatchUpload.New"
      Const SERVICE_NAME As String = "BatchUpload"
      Using obj As New KDBLog
         Try
            m_strAscentPath = Registry.GetAscentDefaultPath()
            obj.VariableLog("m_strAscentPath", m_strAscentPath)

            ' Get the directory where we will create batch definitions etc.
            m_strAscentLocalPath = Registry.GetAscentLocalPath()
            obj.VariableLog("m_strAscentLocalPath", m_strAscentLocalPath)

            Dim oACConfig As New ACConfig
            oACConfig.Init()

            ' This value bounds the retry window that batch_Process measures from its start time.
            m_nMaxRetrySeconds = ACIClientGlobal.BatchUploadTimeout()

         Catch oException As Exception
            LogError(Err.Number, , , IIf(Err.Source <> "", Err.Source, THIS_METHOD), , Err.Description, False)
         End Try
      End Using
   End Sub

   '
   '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   '
   Private Function status_CheckServer() As ACITransferStatusEnum
      ' Queries the server and then unlocks the batch in state 512. When check_AbsBatchStatus has
      ' already unlocked or removed the batch, m_oAbsBatch is Nothing and this unlock does
      ' nothing.
      Const THIS_METHOD As String = "BatchUpload.status_CheckServer"
      Try
         Dim bInteractive As Boolean = True

         Status_CheckServer = check_AbsBatchStatus(bInteractive)
         unlock_AbsBatch(512, 0, "", True)
      Catch ex As Exception
         ' On failure the batch is unlocked in state 512 without raising from the unlock itself,
         ' and HandleError then handles the original error.
         unlock_AbsBatch(512, Err.Number, Err.Description, False)
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   ''''''
   ' Checks for batch status at central site after upload.
   ''''
   Private Function check_AbsBatchStatus(ByRef bThrow As Boolean) As ACITransferStatusEnum
      ' Gets the transfer status for the batch GUID, records the time of this check, and acts on
      ' the status. Some branches unlock or remove the batch, while good and submitted leave that
      ' to the caller.
      Const THIS_METHOD As String = "BatchUpload.check_AbsBatchStatus"

      Try
         ' Check for the status
         m_oActivityLog.StatusWrite(30028, "")
         check_AbsBatchStatus = m_oInetClient.GetTidStatus(m_oAbsBatch.BatchGUID)

         Using oTid As New clsACITid
            oTid.SetLastStatusCheck(m_oAbsBatch.BatchGUID)
         End Using

         Dim strErrMsg As String
         Select Case check_AbsBatchStatus
            Case ACITransferStatusEnum.ACIS_NO_CONNECTION : ' bad status
               ' The client's last DLL error is logged with the batch name, the batch is unlocked
               ' in state 2, and the error is raised when bThrow is True.
               strErrMsg = m_oInetClient.LastDllError
               m_oActivityLog.LogWrite(4920, 0, m_oAbsBatch.Name & " (" & strErrMsg & ")", GetCurrentAciNetClientSiteName)
               unlock_AbsBatch(2, check_AbsBatchStatus, strErrMsg, True)
               LogError(check_AbsBatchStatus, , , THIS_METHOD, 60, strErrMsg, bThrow)
            Case ACITransferStatusEnum.ACIS_TRANSFER_SUBMITTED : ' batch still stuck in upload
               m_oActivityLog.StatusWrite(30018, m_oAbsBatch.Name)
               ' The batch stays locked here; status_CheckServer unlocks it afterwards in state
               ' 512.
               m_oAbsBatch.SetInProgressInfo(4, ACIErrorString.GetResString(30025, m_oInetClient.CentralSiteName))
            Case ACITransferStatusEnum.ACIS_TRANSFER_NOT_DONE : ' batch was processed by central site
               ''''''
               '  Now that we got the status of the batch, we attempt to delete it from
               '  the central site. Could be we are checking this among several
               '  sites, so only one site will get the status of not-done and will proceed
               '  to remove it from the central site. Then, other sites will have to be
               '  done with the status check.
               ' 
               m_oActivityLog.StatusWrite(30020, m_oAbsBatch.Name)
               m_oAbsBatch.SetInProgressInfo(4, ACIErrorString.GetResString(30027, m_oInetClient.CentralSiteName))
               batch_Remove()
            ' A transfer the central site never started is unlocked in state 2 with error 1011,
            ' which is logged and raised according to bThrow.
            Case ACITransferStatusEnum.ACIS_TRANSFER_UNSTARTED
               unlock_AbsBatch(2, 1011, ACIErrorString.GetResString(1011, ""), True)
               LogError(1011, check_AbsBatchStatus, , THIS_METHOD, 60, ACIErrorString.GetResString(1011, ""), bThrow)
            ' No action: a good status leaves the batch for status_CheckServer to unlock.
            Case ACITransferStatusEnum.ACIS_TRANSFER_GOOD
            Case ACITransferStatusEnum.ACIS_CENTRAL_SUSPENDED
               m_oActivityLog.StatusWrite(30022, m_oAbsBatch.Name)
               ' A suspended transfer sets in-progress state 5 with message 30026, and the caller
               ' unlocks the batch.
               m_oAbsBatch.SetInProgressInfo(5, ACIErrorString.GetResString(30026, m_oInetClient.CentralSiteName))
            ' Any other status unlocks the batch in state 2 with error 4926. It is logged without
            ' throwing, and a user abort is not logged at all.
            Case Else
               unlock_AbsBatch(2, 4926, ACIErrorString.GetResString(4926, ""), True)
               If check_AbsBatchStatus <> ACITransferStatusEnum.ACIS_USER_ABORT Then
                  LogError(check_AbsBatchStatus, , , THIS_METHOD, 60, ACIErrorString.GetResString(4926, ""), False)
               End If
         End Select
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Function

   Private Sub unlock_AbsBatch(lBatchState As Integer, lErrNum As Integer, strErrDesc As String, Optional ByRef bRaiseError As Boolean = False)
      ' For state 2 it first stores the pinned site's name as in-progress info: state 4 with the
      ' name when one is found, otherwise 0 with an empty name. It then unlocks the batch,
      ' releases it and clears the field, so repeated calls are harmless.
      Const THIS_METHOD As String = "BatchUpload.unlock_AbsBatch"
      Dim nPinState As Integer
      Dim strPinnedSite As String
      Try
         If Not m_oAbsBatch Is Nothing Then
            If lBatchState = 2 Then
               strPinnedSite = GetPinnedSite()
               If Len(strPinnedSite) > 0 Then
                  nPinState = 4
               End If

               m_oAbsBatch.SetInProgressInfo(nPinState, strPinnedSite)
            End If

            ' Descriptions longer than 255 characters are cut; a 300-character message is stored
            ' as its first 255 characters.
            If Len(strErrDesc) > 255 Then strErrDesc = Left(strErrDesc, 255)
            m_oOpsSession.UnlockBatch(m_oAbsBatch, CShort(lBatchState), 1, lErrNum, strErrDesc)

            If (Not m_oAbsBatch Is Nothing) Then
               ACIServer.ACIGlobal.ReleaseComObject(m_oAbsBatch)
               m_oAbsBatch = Nothing
            End If
         End If
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description, bRaiseError)
      End Try
   End Sub

   Private Function LockBatchForStatusCheck(lBatchID As Integer) As AbsBatch
      ' Locks the given batch for a status check. The four listed error numbers give Nothing
      ' without any report; any other error is passed to HandleError with its number and
      ' description formatted into the message.
      Const THIS_METHOD As String = "BatchUpload.LockBatchForStatusCheck"
      Const TIMEOUT_MS As Integer = 15000

      Try
         LockBatchForStatusCheck = m_oOpsSession.LockBatch2(lBatchID, TIMEOUT_MS)

      Catch ex As Exception
         Select Case Err.Number
            Case -2147220720, -2147220732, -2147220702, -2147220703
            Case Else
               Dim errDescription As String = String.Format("Err.Description = '{0}' (Err.Number = {1})", Err.Description, Err.Number)
               HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, errDescription)
         End Select
         Return Nothing
      End Try
   End Function

   '''''''''''''''''''''''''''''''''''''''''''
   ' Copies changed and missing image, OCR, and PDF files to upload folder. Does a 
   ' copy of missing files such as freshly added forms.
   Private Sub CopyFilesToUploadFolder(strUploadFolder As String)
      ' Fills the upload folder's image, OCR and PDF subfolders. When the saved batch-properties
      ' XML belongs to the current central site, it copies only the files that changed; in every
      ' case it then copies files missing from the upload.
      Const THIS_METHOD As String = "BatchUpload.CopyChangedFilesToUploadFolder"
      Try
         '
         ' 1. Is file path in XML same as file path of batch output?
         '
         Dim oFileList As DataElement
         ' The image folder is GetImagePath plus the hex batch number; the OCR and PDF folders are
         ' this path plus ".OCR" and ".PDF".
         Dim strImageDir As String = GetImagePath() + HexBatchNumber(m_oAbsBatch.ExternalBatchID)
         ' The same collection goes to every copy call below and accumulates what is copied across
         ' all steps.
         Dim cFilesCopied As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
         Dim strXMLFile As String = m_strAscentPath + "batchdb\" + m_oAbsBatch.BatchGUID & "\BatchProperties.XML"
         Dim oBatchPropertyXML As BatchPropertiesXML = New BatchPropertiesXML
         Dim bOriginalXMLFileExistAtUpload As Boolean
         Try
            Dim oFilesystem As KfxFileSys.KfxRobustFilesystem = New KfxFileSys.KfxRobustFilesystemClass
            Using oCompressExclusion As New ComDisposer(oFilesystem)
               If oFilesystem.FileExists(strXMLFile) Then
                  Dim oBatchpropertiesDom As DataElement = New DataElement()
                  Dim oCentralSiteId As DataElement
                  oBatchpropertiesDom.LoadFromFile(strXMLFile)
                  oCentralSiteId = oBatchpropertiesDom.FindSingleChildElementByName("REC/REC/CentralSiteGUID")
                  ' AndAlso skips reading the text of a missing element. The GUIDs must match
                  ' exactly in a binary comparison before the XML is trusted as the baseline.
                  If Not oCentralSiteId.IsNull AndAlso StrComp(m_oInetClient.CentralSiteGUID, oCentralSiteId.ElementText) = 0 Then
                     bOriginalXMLFileExistAtUpload = True
                  End If

                  If bOriginalXMLFileExistAtUpload Then
                     '
                     ' 2. Copy only modified files
                     ' 
                     oFileList = oBatchpropertiesDom.FindSingleChildElementByName("IMAGES/Files")
                     oBatchPropertyXML.CopyChangedFiles(strImageDir, oFileList, strUploadFolder + absBatchImageFolder, cFilesCopied)

                     oFileList = oBatchpropertiesDom.FindSingleChildElementByName("OCRS/Files")
                     oBatchPropertyXML.CopyChangedFiles(strImageDir & absAscentLocalOCR, oFileList, strUploadFolder & absAscentUploadOCR, cFilesCopied)

                     oFileList = oBatchpropertiesDom.FindSingleChildElementByName("PDFS/Files")
                     oBatchPropertyXML.CopyChangedFiles(strImageDir & absAscentLocalPDF, oFileList, strUploadFolder & absAscentUploadPDF, cFilesCopied)
                  End If
               End If
            End Using

            '
            ' 3. Traverse batch folder and copy all missing files (this processes additional added files such as forms)
            '
            oBatchPropertyXML.CopyMissingFiles(strImageDir, strUploadFolder + absBatchImageFolder, cFilesCopied)

            '
            ' 4. Also copy missing OCR and PDF files
            '

            oBatchPropertyXML.CopyMissingFiles(strImageDir + absAscentLocalOCR, strUploadFolder + absAscentUploadOCR, cFilesCopied)

            oBatchPropertyXML.CopyMissingFiles(strImageDir + absAscentLocalPDF, strUploadFolder + absAscentUploadPDF, cFilesCopied)
         Finally
            ' Delete the temporary batch property document.
            If Not oBatchPropertyXML Is Nothing Then
               oBatchPropertyXML.Dispose()
               oBatchPropertyXML = Nothing
            End If
         End Try

      Catch ex As Exception
         m_oActivityLog.StatusWrite(4921, ex.Message)
         LogException(ex, THIS_METHOD)
         Throw
      End Try
   End Sub

   ''' <summary>
   ''' Uses the batch's own image directory with a backslash added, such as "D:\Img" giving
   ''' "D:\Img\", or the install path plus "Images\" when the batch has none.
   ''' </summary>
   Private Function GetImagePath() As String
      Using obj As New KDBLog
         Dim strImageDir As String
         strImageDir = m_oAbsBatch.ImageDir
         If String.IsNullOrEmpty(strImageDir) Then
            strImageDir = m_strAscentPath + absBatchImageFolder
         Else
            strImageDir = strImageDir + "\"
         End If
         obj.VariableLog("strImageDir", strImageDir)
         Return strImageDir
      End Using
   End Function

   '
   ' Since we want to support capturing exported batches with future created batch class
   ' versions to the central site, We moved the code that sends the published batch class
   ' outside of the loop here in BuildNextBatch.
   '
   Private Sub SendPublishedBatchDefForBatch(ByRef bDialogsVisible As Boolean, ByRef oKdoDbACSystem As KdoDatabase)
      ' Sends the batch's published batch class only if this station can seize the semaphore for
      ' that batch-class GUID; when it cannot, nothing is sent and the upload goes on.
      Const THIS_METHOD As String = "BatchUpload.SendPublishedBatchDefForBatch"
      Try
         Using oSem As New PublishedBatchDefSemaphore
            '
            ' The following attempts to seize the ownership to the PBD semaphore while
            ' preventing this process from sleeping (100 ms in PublishedBatchDefSemaphore
            ' constructor). It also keeps track of the latest batch that has created the
            ' semaphore. Only after this batch gets deleted, we can proceed virtually. 
            '
            If oSem.SeizeNoThrow(oKdoDbACSystem, m_oAbsBatch.BatchDef.BatchDefGUID, m_oInetClient.StationID) = True Then
               Dim strBatchUploadFolder As String = GetUploadSourceFolder(m_oAbsBatch.BatchGUID)
               ' The batch's upload folder path is passed on, but the class itself is staged in
               ' its own folder named by the batch-class GUID.
               SendPublishedBatchDef(strBatchUploadFolder, bDialogsVisible, oKdoDbACSystem)
               oSem.Relinquish()
            End If
         End Using
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Sub

   ''''''''''''
   ' Exports a batchclass to here.
   ' Sends published batch class (custom and global) to the central site.
   Private Sub SendPublishedBatchDef(strTempBatchFolder As String, bDialogsVisible As Boolean, ByRef oKdoDbACSystem As KdoDatabase)
      ' Uploads the published batch class under its own GUID as a batch-class transfer, then sends
      ' action 10 with that GUID and the cache number. The transfer record is deleted in any case,
      ' and the temp class folder is pruned unless RsaLeaveTmpBatchClass is "1".
      Const THIS_METHOD As String = "BatchUpload.SendPublishedBatchDef"
      Dim oAbsBatchDef As AbsBatchDef = m_oAbsBatch.BatchDef
      Dim strTID As String
      Dim nCacheNumber As Integer
      Dim strPublishedBatchDefGUID As String = ""
      Try
         Try
            Using comDisposer As New ComDisposer(oAbsBatchDef)
               strPublishedBatchDefGUID = oAbsBatchDef.BatchDefGUID
               strTID = strPublishedBatchDefGUID
               Using oTid As New clsACITid
                  ' The batch-class GUID doubles as the TID, so the cache number and transfer
                  ' record are separate from the batch's own record.
                  nCacheNumber = oTid.GetCacheNumber(m_oInetClient, clsACITid.TransferType.giTRANS_BATCHCLASS, strTID, True)
                  Try
                     BatchClass_Upload(oAbsBatchDef, nCacheNumber, strTempBatchFolder, bDialogsVisible, oKdoDbACSystem)
                     m_oInetClient.Action(10, strPublishedBatchDefGUID, oAbsBatchDef.Priority, bDialogsVisible, nCacheNumber)
                  Finally
                     ' The Finally removes the batch-class transfer record even when the upload or
                     ' the action fails.
                     oTid.DeleteTID(strTID)
                  End Try
               End Using
            End Using
         Catch ex As Exception
            HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
         End Try
      Finally
         ' Remove the temporary batch class upload folder unless it should be kept.
         Dim oFolder As New Folder
         If Registry.AscentRegKeyGet("RsaLeaveTmpBatchClass") <> "1" Then
            oFolder.Path = GetUploadSourceFolder(strPublishedBatchDefGUID)
            If My.Computer.FileSystem.DirectoryExists(oFolder.Path) Then oFolder.Prune(True)
         End If
      End Try
   End Sub

   Private Sub BatchClass_Upload(ByRef oAbsBatchDef As AbsBatchDef, nFileCacheID As Integer, strTempBatchFolder As String, bDialogsVisible As Boolean, ByRef oKdoDbACSystem As KdoDatabase)

      ' Builds the batch-class package in the folder named by the class GUID and sends it with
      ' FilePut under that GUID and the given cache ID.
      Const THIS_METHOD As String = "BatchUpload.BatchClass_Upload"

      Using oLog As New KDBLog()
         Try
            oLog.StringLog("About to upload files.")
            Dim strTransferDir As String
            Dim strPubTypeGUID As String

            strPubTypeGUID = oAbsBatchDef.BatchDefGUID
            strTransferDir = GetUploadSourceFolder(strPubTypeGUID)

            '--- Populate an upload folder with a batch class structure and content.
            PopulateLocalBatchClassDataFolder(oAbsBatchDef, nFileCacheID, strTempBatchFolder, strTransferDir, oKdoDbACSystem)

            '-- Send the local upload folder (and its contents) to the central site.
            m_oInetClient.FilePut(strTransferDir, strPubTypeGUID, nFileCacheID, bDialogsVisible)
            oLog.StringLog("BatchClassUpload succeeded!")
         Catch ex As Exception
            HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
         End Try
      End Using
   End Sub


   Private Sub PopulateLocalBatchClassDataFolder(ByRef oAbsBatchDef As AbsBatchDef, nFileCacheID As Integer, strTempBatchFolder As String, strUploadFolder As String, ByRef oKdoDbACSystem As KdoDatabase)
      ' Lays out the batch-class package as the exported class, "pubtypes\Custom\<GUID>",
      ' "OcrDict\", "pubtypes\Scripts\" and "pubtypes\samples\". The export is built for the
      ' central site's service pack number.
      Const THIS_METHOD = "BatchUpload.PopulateLocalBatchClassDataFolder"

      Try
         Dim oFilesystem As Galtarix.KfxFileSys.KfxRobustFilesystem = New Galtarix.KfxFileSys.KfxRobustFilesystemClass
         Using New ComDisposer(oFilesystem)
            ' Make sure upload directory tree exists.
            oFilesystem.CreateDirectory(strUploadFolder)

            If (strUploadFolder <> "") Then
               Using oBatchClassData As New clsACIBatchData()
                  Dim oAcisRProperties As New AcisRProperties()
                  ' The service pack number is read from the ACSystem database so the exported
                  ' class matches what the central site runs.
                  Dim nSourceServicePackNum As KfxServicePackNum = oAcisRProperties.CentralSiteServicePackNum(oKdoDbACSystem)
                  oBatchClassData.ExportBatchClass(strUploadFolder, oAbsBatchDef, oKdoDbACSystem, nSourceServicePackNum)
               End Using
            End If

            '-- Make sure the publish types repository is created for the package.
            Dim strPubTypesCustom As String = strUploadFolder + "pubtypes\"
            oFilesystem.CreateDirectory(strPubTypesCustom)

            '--- Copy the content of the publish type directory.
            Dim strPubTypesSource As String = Registry.GetAscentDefaultPath() + "pubtypes\Custom\" + oAbsBatchDef.BatchDefGUID
            If oFilesystem.DirectoryExists(strPubTypesSource) Then
               ' The custom published-type folder is copied only when it exists locally, keeping
               ' its GUID folder name under "Custom\".
               oFilesystem.CopyDirectory(strPubTypesSource, strPubTypesCustom + "Custom\" + oAbsBatchDef.BatchDefGUID)
            End If

            '-- Copy the content of the OCR dictionary directory.
            CopyDictionaries(oAbsBatchDef.BatchDefID, strUploadFolder + "OcrDict\", oFilesystem, oKdoDbACSystem)

            '-- Create the Ids translations.
            Dim oIdMap As New Galtarix.ACIS.IDTranslation.AcisIdMap()
            ' One ID map, loaded for this batch-class GUID, serves both the script and the sample
            ' copies below to turn published numbers back into the central site's original
            ' numbers.
            oIdMap.RetrieveIdTranslations(oAbsBatchDef.BatchDefGUID)

            '-- Copy the content of the script directory.
            CopyScriptFiles(oAbsBatchDef, strUploadFolder + "pubtypes\Scripts\", oIdMap, oFilesystem, oKdoDbACSystem)

            '-- Copy the sample files for Templates form and lines.
            CopySampleImageFiles(oAbsBatchDef, strUploadFolder + "pubtypes\samples\", oIdMap, oFilesystem, oKdoDbACSystem)
         End Using

      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
   End Sub

   '''''
   ' Reads from the ACSystem database using the given connection the paths to the
   ' OCR field and global dictionaries that are related to the given batch class.
   ' Copies those dictionary files into the given upload folder.
   '''''
   Private Sub CopyDictionaries(lBatchDefID As Integer, strUploadFolder As String, oFilesystem As KfxFileSys.KfxRobustFilesystem, ByRef oKdoDbACSystem As KdoDatabase)
      ' Copies the document, PDF and field dictionaries named by two stored procedures into one
      ' flat folder. Files are matched by name only, so with rows "C:\a\x.dic" and "D:\b\x.dic"
      ' only the first file is copied.
      Const THIS_METHOD As String = "BatchUpload.CopyDictionaries"
      Dim oCommand As KdoCommand
      Dim oParameter As KdoParameter
      Dim oRs As KdoRecordset
      Dim strPath As String
      Dim strTargetPath As String

      Try
         Const strProc1 As String = "procReadDocAndPDFDictionaryPth"
         Const strProc2 As String = "procRradFieldDefDictionaryPath"

         Dim collDictionaryList As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection

         ' get the document dictionary, pdf dictionary file names
         oCommand = oKdoDbACSystem.GetNewCommand(strProc1, CommandType.eStoredProc)
         Using New KcCommand(oCommand)
            oParameter = oCommand.AddParameter("nBatchDefID", lBatchDefID, 32, ParameterType.eParamTypeInput)
            Using New KcParameter(oParameter)
               oRs = oCommand.OpenRecordset
               Using New KcRecordset(oRs)
                  With oRs
                     ' The folder is created only when the first query returns rows; the second
                     ' query creates it only if it is still missing.
                     If .RowCount > 0 Then
                        'copy the dictionaries used in this batch class to the
                        'upload directory
                        oFilesystem.CreateDirectory(strUploadFolder)
                        Do Until .EOF
                           strPath = .FieldValueString("FTDictionary")
                           If Len(strPath) > 0 Then
                              strTargetPath = strUploadFolder + ACIFileHelper.FileNameFromPath(strPath)
                              ' The existence check skips a name that was already copied, so a
                              ' dictionary shared by several documents is copied once.
                              If Not oFilesystem.FileExists(strTargetPath) Then oFilesystem.CopyFile(strPath, strTargetPath)
                           End If
                           strPath = .FieldValueString("PDFDictionary")
                           If Len(strPath) > 0 Then
                              strTargetPath = strUploadFolder + ACIFileHelper.FileNameFromPath(strPath)
                              If Not oFilesystem.FileExists(strTargetPath) Then oFilesystem.CopyFile(strPath, strTargetPath)
                           End If
                           .MoveNext()
                        Loop
                     End If
                  End With
               End Using
            End Using
         End Using

         ' copy form fields' dictionaries files
         oCommand = oKdoDbACSystem.GetNewCommand(strProc2, CommandType.eStoredProc)
         Using New KcCommand(oCommand)
            oParameter = oCommand.AddParameter("nBatchDefID", lBatchDefID, 32, ParameterType.eParamTypeInput)
            Using New KcParameter(oParameter)
               oRs = oCommand.OpenRecordset
               Using New KcRecordset(oRs)
                  With oRs
                     If .RowCount > 0 Then
                        If Not oFilesystem.DirectoryExists(strUploadFolder) Then oFilesystem.CreateDirectory(strUploadFolder)
                        Do Until .EOF
                           strPath = .FieldValueString("Dictionary")
                           If Len(strPath) > 0 Then
                              strTargetPath = strUploadFolder + ACIFileHelper.FileNameFromPath(strPath)
                              If Not oFilesystem.FileExists(strTargetPath) Then oFilesystem.CopyFile(strPath, strTargetPath)
                           End If
                           .MoveNext()
                        Loop
                     End If
                  End With
               End Using
            End Using
         End Using
         ' The Using blocks have already disposed the command; this only drops the local
         ' reference.
         oCommand = Nothing

      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, , Err.Description)
      End Try

   End Sub

   '''''''''
   ' Reads script filenames used by the given batch class from the ACSystem database
   ' using the given connection. Copies these script file(s) into the upload package.
   '''''''
   Private Sub CopyScriptFiles(oAbsBatchDef As AbsBatchDef, strUploadFolder As String, oIdMap As Galtarix.ACIS.IDTranslation.AcisIdMap,
                               oFilesystem As KfxFileSys.KfxRobustFilesystem, ByRef oKdoDbACSystem As KdoDatabase)
      ' Copies the scripts of the published batch class, named by their original central-site
      ' numbers. For example, published script 300 mapped to original 12 is read under the hex
      ' form of 300 and written under the hex form of 12.
      Const THIS_METHOD As String = "BatchUpload.CopyScriptFiles"

      Try
         Dim strScriptSourcePath As String
         Dim strScriptTargetPath As String

         ' FormatValue renders the batch-class ID in the form the Script column expects inside the
         ' SQL text.
         Dim strSelect As String = "SELECT * FROM Script WHERE PublishedBatchDefID = " & oKdoDbACSystem.FormatValue("Script", "PublishedBatchDefID", oAbsBatchDef.BatchDefID)
         Dim oRecordSet As KdoRecordset = oKdoDbACSystem.OpenRecordset(strSelect)
         Using New KcRecordset(oRecordSet)

            With oRecordSet
               If .RowCount > 0 Then
                  'copy the sbx files used (owned by central site) for this batch class to the
                  'upload directory
                  oFilesystem.CreateDirectory(strUploadFolder)
                  Do Until .EOF
                     Dim lPubNum As Integer = .FieldValueLong("Num")
                     Dim lOrigPubNum As Integer = oIdMap.RetrieveOriginalId(oAbsBatchDef.BatchDefGUID, "Script", "Num", lPubNum)
                     ' An original ID of 0 means the map has no entry, so the published number is
                     ' kept as the name.
                     If (lOrigPubNum = 0) Then lOrigPubNum = lPubNum
                     ' For language 1 a single ".sbx" file is copied, except for type 5; any other
                     ' language copies a whole folder named by the hex number.
                     If .FieldValueShort("LanguageShort") = 1 Then
                        If .FieldValueShort("Type") <> 5 Then
                           strScriptSourcePath = Registry.GetAscentDefaultPath() + "pubtypes\Scripts\" + HexBatchNumber(lPubNum) + ".sbx"
                           strScriptTargetPath = strUploadFolder + HexBatchNumber(lOrigPubNum) + ".sbx"
                           oFilesystem.CopyFile(strScriptSourcePath, strScriptTargetPath)
                        End If
                     Else
                        strScriptSourcePath = Registry.GetAscentDefaultPath() + "pubtypes\Scripts\" + HexBatchNumber(lPubNum)
                        strScriptTargetPath = strUploadFolder + HexBatchNumber(lOrigPubNum)
                        oFilesystem.CopyDirectory(strScriptSourcePath, strScriptTargetPath)
                     End If
                     .MoveNext()
                  Loop
               End If
            End With
         End Using
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, , Err.Description)
      End Try
   End Sub

   '''''''''
   ' Reads sample image filenames associated with the given batch class from the
   ' ACSystem database using the given connection. Copies those image file(s) into
   ' the upload package.
   '''''''
   Private Sub CopySampleImageFiles(oAbsBatchDef As AbsBatchDef, strUploadFolder As String, oIdMap As Galtarix.ACIS.IDTranslation.AcisIdMap,
                                    oFilesystem As KfxFileSys.KfxRobustFilesystem, ByRef oKdoDbACSystem As KdoDatabase)
      ' Copies the sample-page folders of each form definition that has sample pages, renaming
      ' each folder from its published number to its original number in the same way as the
      ' scripts.
      Const THIS_METHOD As String = "BatchUpload.CopySampleImageFiles"

      Try
         Dim strSelect As String
         Dim oRecordSet As KdoRecordset
         Dim nSamplePagePubNum As Integer
         Dim nSampleOrigPubNum As Integer
         Dim strSamplePageSource As String
         Dim strSamplePageTarget As String

         ' The batch-class ID is concatenated directly into the query text.
         strSelect = "SELECT NumSamplePages, SamplePagePubNum FROM FormDef " +
                    "WHERE PublishedBatchDefID = " & oAbsBatchDef.BatchDefID
         oRecordSet = oKdoDbACSystem.OpenRecordset(strSelect)
         Using New KcRecordset(oRecordSet)
            With oRecordSet
               If .RowCount > 0 Then
                  'copy the image files used as background images (owned by central site) 
                  'for this batch class to the upload directory
                  oFilesystem.CreateDirectory(strUploadFolder)
                  Do Until .EOF
                     ' Rows with no sample pages are skipped, since they have no sample folder to
                     ' copy.
                     If .FieldValueLong("NumSamplePages") > 0 Then
                        nSamplePagePubNum = .FieldValueLong("SamplePagePubNum")
                        strSamplePageSource = Registry.GetAscentDefaultPath + "pubtypes\samples\" + HexBatchNumber(nSamplePagePubNum)
                        nSampleOrigPubNum = oIdMap.RetrieveOriginalId(oAbsBatchDef.BatchDefGUID, "FormDef", "SamplePagePubNum", nSamplePagePubNum)
                        If nSampleOrigPubNum = 0 Then nSampleOrigPubNum = nSamplePagePubNum
                        strSamplePageTarget = strUploadFolder + HexBatchNumber(nSampleOrigPubNum)
                        oFilesystem.CopyDirectory(strSamplePageSource, strSamplePageTarget)
                     End If
                     .MoveNext()
                  Loop
               End If
            End With
         End Using
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, , Err.Description)
      End Try
   End Sub
   ''' <summary>
   ''' Asks the central site through the current client whether it already holds the batch's
   ''' published class; ComDisposer releases the batch-class reference afterwards.
   ''' </summary>
   Private Function DoesCentralSiteHavePublishedBatchDef() As Boolean
      Dim bHasPublishedBatchDef As Boolean = False
      Dim oAbsBatchDef As AbsBatchDef = m_oAbsBatch.BatchDef
      Using New ComDisposer(oAbsBatchDef)
         bHasPublishedBatchDef = m_oInetClient.HasPublishedBatchDef(oAbsBatchDef.BatchDefGUID)
      End Using
      Return bHasPublishedBatchDef
   End Function
   '
   ''''''''''''''''''''''''''''''''''''''''''''''''''
   '
   Private Function HasPublishedBatchDef(strBatchDefGUID As String, oKdoDbACSystem As KdoDatabase) As Boolean
      ' Checks the local ACSystem database with procHasPublishedBatchDef and returns True when the
      ' procedure returns at least one row for the GUID.
      Const THIS_METHOD As String = "BatchUpload.HasPublishedBatchDef"
      Dim oCommand As KdoCommand
      Dim oRs As KdoRecordset
      Dim bHasPBD As Boolean = False

      oCommand = oKdoDbACSystem.GetNewCommand("procHasPublishedBatchDef", CommandType.eStoredProc)
      Using comCleaner1 = New KcCommand(oCommand),
            comCleaner2 = New KcParameter(oCommand.AddParameter("strBatchDefGUID", strBatchDefGUID, 38, ParameterType.eParamTypeInput))
         oRs = oCommand.OpenRecordset
         Using New KcRecordset(oRs)
            With oRs
               If .RowCount > 0 Then bHasPBD = True
            End With
         End Using
      End Using

      Return bHasPBD
   End Function

   '
   ''''''''''''''''''''''''''''''''''''''''''''''''''''''
   ' Function:    AcquireACINetClient
   '
   Private Function AcquireACINetClient(ByRef lErrNum As Integer, ByRef strErrMsg As String) As Boolean
      ' Picks a client in this order: the one bound to the batch GUID (affinity), the primary
      ' client when a redirect is needed, or the controller's next client. Errors are logged as
      ' 4931 without throwing and returned through the ByRef parameters with False.
      Const THIS_METHOD As String = "BatchUpload.AcquireACINetClient"
      Try
         ' Set before the lookup, so an exception thrown by the lookup leaves affinity True for
         ' the caller's failure handling.
         m_bCentralSiteAffinity = True
         m_oInetClient = m_oNetWorkController.GetAciNetClientByBatchGUID(m_oAbsBatch.BatchGUID)

         If (m_oInetClient Is Nothing) Then
            m_bCentralSiteAffinity = False
            If NeedPrimarySiteRedirect() Then
               RedirectToPrimarySite()
            Else
               m_oInetClient = m_oNetWorkController.NextAciNetClient
            End If
         End If
         ' True only means no exception occurred; the client comes from whichever branch ran.
         Return True
      Catch oException As Exception
         lErrNum = Err.Number
         strErrMsg = Err.Description
         m_oActivityLog.StatusWrite(4931, strErrMsg)
         HandleError(oException, disposedValue, lErrNum, , , THIS_METHOD, Erl, strErrMsg, False)
         Return False
      End Try
   End Function

   '''''''''''''''''''''''''''
   '    strTid should be the same as the batch GUID.
   Private Function TryUpload(ByRef nFileCacheID As Integer, bDialogsVisible As Boolean, oKdoDbACSystem As KdoDatabase) As Boolean
      ''''
      ' Create a temporary batch upload folder for the preparation of the package.
      ' This folder will be deleted once the package gets transferred to the central site.
      '''
      Using obj As New KDBLog
         ' A new cache number is taken on every attempt, so each retry in batch_Process uploads
         ' under a fresh file cache ID that ServerNotify then reports.
         Using oTid As New clsACITid()
            nFileCacheID = oTid.GetCacheNumber(m_oInetClient, clsACITid.TransferType.giTRANS_BATCHXML, m_oAbsBatch.BatchGUID, True, m_oAbsBatch.ExternalBatchID)
            oTid.SetLastStatusCheck(m_oAbsBatch.BatchGUID)
         End Using
         obj.VariableLog("nFileCacheID", nFileCacheID)

         ' When batch-class folders are kept, the published class is always sent again; otherwise
         ' it is sent only when the central site lacks it.
         Dim bDontDeletePBD As Boolean = (Registry.AscentRegKeyGet("RsaLeaveTmpBatchClass") = "1")
         ' Not applies to the first test only: the send happens when the site lacks the class, or
         ' when the keep flag is set even though the site has it.
         If Not DoesCentralSiteHavePublishedBatchDef() Or bDontDeletePBD Then
            SendPublishedBatchDefForBatch(bDialogsVisible, oKdoDbACSystem)
         End If
         m_oActivityLog.StatusWrite(30017, m_oAbsBatch.Name)
         UploadBatchData(nFileCacheID, bDialogsVisible)
         m_oActivityLog.StatusWrite(30019, m_oAbsBatch.Name)
         ' Every failure above throws, so True is the only value returned and a False outcome
         ' never occurs.
         Return True
      End Using
   End Function

   ''' <summary>
   ''' Deletes the transfer record for the TID; callers use it when the client bound to the batch
   ''' cannot be acquired.
   ''' </summary>
   Private Sub RemoveAcisRTransferRecord(strTID As String)
      Using oTid As New clsACITid
         oTid.DeleteTID(strTID)
      End Using
   End Sub

   ''' <summary>
   ''' Returns the name of the central site recorded in the batch's transfer record. It returns an
   ''' empty string when there is no record, no GUID, no matching client, or an error that
   ''' HandleError does not rethrow.
   ''' </summary>
   Private Function GetPinnedSite() As String
      Const THIS_METHOD As String = "BatchUpload.GetPinnedSite"

      Try
         Using oTid As New clsACITid
            Dim oRs As KdoRecordset = oTid.GetTidRecord(m_oAbsBatch.BatchGUID)
            Using New KcRecordset(oRs)
               If oRs.EOF = False Then
                  Dim strCentralSiteGUID As String = oRs.FieldValueString("CentralSiteGUID")
                  If Len(strCentralSiteGUID) > 0 Then
                     Dim oInetClient As ACINetClient = m_oNetWorkController.GetAciNetClientBySiteGUID(strCentralSiteGUID)
                     If Not oInetClient Is Nothing Then
                        Return oInetClient.CentralSiteName
                     End If
                  End If
               End If
            End Using
         End Using
      Catch ex As Exception
         HandleError(ex, disposedValue, Err.Number, , , THIS_METHOD, Erl, Err.Description)
      End Try
      Return ""
   End Function

   ''' <summary>
   ''' Returns an empty site name before any client is chosen, so log calls made early in a failure
   ''' path still have a value to pass.
   ''' </summary>
   Private Function GetCurrentAciNetClientSiteName() As String
      If m_oInetClient Is Nothing Then
         Return ""
      Else
         Return m_oInetClient.CentralSiteName
      End If
   End Function

   ''' <summary>
   ''' A redirect is needed only with more than one client and no enterprise license; a single
   ''' client returns False without checking the license.
   ''' </summary>
   Private Function NeedPrimarySiteRedirect() As Boolean
      Dim bRedirect As Boolean = False
      Dim nNumClients As Integer = m_oNetWorkController.GetAciNetClients().Count
      If nNumClients > 1 Then
         Using oLicenseSync As New LicenseSync
            If (oLicenseSync.HasEnterpriseLicense() = False) Then
               bRedirect = True
            End If
         End Using
      End If
      Return bRedirect
   End Function

   ''' <summary>
   ''' Logs 4932 to the activity log and the error log without throwing, then uses the controller's
   ''' primary client for this batch.
   ''' </summary>
   Private Sub RedirectToPrimarySite()
      Dim strLogMsg As String = ErrorCodes.GetString(4932, "")
      m_oActivityLog.LogWriteString(4932, strLogMsg, "")
      LogError(4932, , , "BatchUpload.RedirectToPrimarySite", 20, strLogMsg, False)
      m_oInetClient = m_oNetWorkController.PrimaryAciNetClient
   End Sub

   'IDisposable
   Protected Overridable Sub Dispose(disposing As Boolean)
      ' Releases a batch still held when the object is disposed. It does not unlock the batch; it
      ' only drops the COM reference.
      If Not disposedValue Then
         If disposing Then
            If (Not m_oAbsBatch Is Nothing) Then
               ACIServer.ACIGlobal.ReleaseComObject(m_oAbsBatch)
               m_oAbsBatch = Nothing
            End If
         End If
      End If
      ' disposedValue is also passed to every HandleError call in this class, so error handling
      ' can tell whether the object has been disposed.
      disposedValue = True
   End Sub

#Region " IDisposable Support "
   ' This code added by Visual Basic to correctly implement the disposable pattern.
   Private disposedValue As Boolean = False        ' To detect redundant calls
#End Region

   Public Sub Dispose() Implements IDisposable.Dispose
      ' Dispose of all class level variables.
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

End Class
