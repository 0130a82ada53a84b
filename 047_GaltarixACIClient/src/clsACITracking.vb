' Collects tracking statistics from the local stats database, exports them as XML into a temporary
' folder per transfer, uploads them to the central site through an ACINetClient, and later cleans
' up completed transfers both locally and on the server. The public entry points store the
' caller's activity log in m_oActivityLog, and the helpers write status to it, so it must be set
' before any helper runs. Each stats kind follows the same path: seize a StatsSemaphore on the
' system database, tag pending rows with a new transfer ID through a stored procedure, export them
' to XML, get a cache number from clsACITid, upload, then delete the folder. Both database
' connections are opened on first use and shared by all methods until Dispose. StopSynchronization
' lets another thread end the loops between items.
Imports System.Collections.Specialized

Imports Galtarix.AbsDB
Imports Galtarix.ACIS
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.DBCopy.DbXmlConverter
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.ACIServer

''' <summary>
''' Almost every method catches its own exceptions and logs them through ACIErrorString instead of
''' rethrowing. Callers therefore see a failure only as False, Nothing, a zero status or missing
''' output.
''' </summary>
Friend Class clsACITracking
	Implements IDisposable

#Region "Private Variables / Constants"
	Private Const THIS_FILE As String = "clsACITracking"
	''' <summary>
	''' New gives this name to the converter as ExportDataDefinitionFile, and XMLExport writes a
	''' file of this name next to Tracking.xml in every upload folder.
	''' </summary>
	Private Const cm_strXMLTrackingSchema As String = "AcTracking.dtd"
	Private Const cm_strXMLTrackingFile As String = "Tracking.xml"

	''' <summary>
	''' Declared WithEvents so that m_oExport_Warning receives the converter's Warning events. It is
	''' created in New and released in Dispose.
	''' </summary>
	Private WithEvents m_oExport As AcisDbXmlConverter

	''' <summary>
	''' Each public entry point sets this on every call, and the helpers use it for status and log
	''' lines. A helper that runs before it is set throws on its first StatusWrite and only logs
	''' that error.
	''' </summary>
	Private m_oActivityLog As clsACIActivityLog
	Private m_oTID As clsACITid

	''' <summary>
	''' GetSystemDatabase and GetStatsDatabase create and open these on first use. They stay open
	''' across calls and are closed and released only after a failed open or in Dispose.
	''' </summary>
	Private m_oSystemDatabase As KdoDatabase
	Private m_oKdoDBStat As KdoDatabase
	''' <summary>
	''' Read and written only through StopSynchronization, under m_oLockerObject.
	''' </summary>
	Private m_bStopSynchronization As Boolean
	Private m_oLockerObject As New Object

	Private disposedValue As Boolean = False        ' To detect redundant calls
#End Region

	''' <summary>
	''' Another thread can set this at any time. The upload and cleanup loops check it after each
	''' item and leave early without undoing work already done.
	''' </summary>
	Public Property StopSynchronization As Boolean
		Get
			SyncLock m_oLockerObject
				Return m_bStopSynchronization
			End SyncLock
		End Get

		Set(value As Boolean)
			SyncLock m_oLockerObject
				m_bStopSynchronization = value
			End SyncLock
		End Set
	End Property

	''' <summary>
	''' Runs one upload pass. CheckStatsStatus first retries transfers that earlier passes left
	''' incomplete. Then deleted-batch, module-launch and admin-audit stats are each tagged,
	''' exported and uploaded. Activity code 108 is logged if anything was uploaded, and 107
	''' otherwise.
	''' </summary>
	Public Sub Send(oActivity As clsACIActivityLog, oInetClient As Remote.ACINetClient, Optional bDlgVisible As Boolean = True)
		Using oACIDebug As New KDBLog
			Try
				Dim bSuccess As Boolean

				' initialize

				m_oActivityLog = oActivity

				CheckStatsStatus(oInetClient, bDlgVisible)

				' check for and send new tracking data
				bSuccess = SendDeletedBatchStats(oInetClient, bDlgVisible)
				' VB's Or does not short-circuit, so all three senders run even when an earlier
				' one already found data.
				bSuccess = bSuccess Or SendModuleLaunchStats(oInetClient, bDlgVisible)
				bSuccess = bSuccess Or SendStatsAdminAudit(oInetClient, bDlgVisible)

				If bSuccess Then
					m_oActivityLog.StatusWrite(108)
					m_oActivityLog.LogWrite(108, 0, "", oInetClient.CentralSiteName)
				Else
					oACIDebug.StringLog("No New tracking data found to send.")
					m_oActivityLog.LogWrite(107, 0, "", oInetClient.CentralSiteName)
					m_oActivityLog.StatusWrite(107)
				End If

			Catch oEx As Exception
				ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.Send", Erl(), Err.Description)
			End Try
		End Using
	End Sub

    ''' <summary>
    ''' Walks the site's remote batches twice: first the set returned with True, then the set
    ''' returned with False. For each TID it sends a different server action and marks the TID
    ''' uploaded and completed unless the server answered geError. A stop request returns at once
    ''' and also skips the local CleanupTIDs pass.
    ''' </summary>
    Public Sub CleanupServerTIDs(ByRef oOpsSession As AbsOpsSession, ByVal oActivity As clsACIActivityLog, ByVal oInetClient As Remote.ACINetClient)
        Try
            m_oActivityLog = oActivity

            Dim oCollection As Microsoft.VisualBasic.Collection = m_oTID.GetRemoteSiteBatches(oInetClient.CentralSiteGUID, True)
            For Each strTID As String In oCollection
                If oInetClient.Action(13, strTID, 5, False) <> Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geError Then
                    m_oTID.SetTidUploadedAndCompleted(strTID, True, True)
                End If
                If Me.StopSynchronization Then
                    Exit Sub
                End If
            Next
            oCollection = m_oTID.GetRemoteSiteBatches(oInetClient.CentralSiteGUID, False)
            For Each strTID As String In oCollection
                If oInetClient.Action(9, strTID, 5, False) <> Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geError Then
                    m_oTID.SetTidUploadedAndCompleted(strTID, True, True)
                End If
                If Me.StopSynchronization Then
                    Exit Sub
                End If
            Next
            CleanupTIDs(oInetClient, oOpsSession)
        Catch oEx As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.ServerCleanup", Erl(), Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Passing Nothing for the activity log keeps whatever log an earlier call set. Returns True
    ''' only when MarkBatchStats tagged at least one row with strTID. XMLExport logs its own
    ''' failures, so True does not prove that the XML files were written.
    ''' </summary>
    Public Function ExportBatchStats(lBatchID As Integer, strTID As String, strUploadDir As String, Optional ByVal oActivity As clsACIActivityLog = Nothing) As Boolean
		Try
			If oActivity IsNot Nothing Then
				m_oActivityLog = oActivity
			End If

			If MarkBatchStats(lBatchID, strTID) Then
				XMLExport(StatsTypeEnum.BatchStats, strTID, strUploadDir)
				Return True
			End If
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.ExportBatchStats", Erl(), Err.Description)
		End Try

		Return False
	End Function


	''' <summary>
	''' Removes all stats rows of one batch with a single stored procedure. Failures, including a
	''' Nothing stats database that makes the command call throw, are only logged.
	''' </summary>
	Public Sub DeleteBatchStatsRecords(lBatchID As Integer)
		Try
			' No need to call AcisCopy_PreDeleteBatchStats since its not needed for a rmote site and slows down the logic
			' Since the data is being removed anyways

			Dim koCommand As IKdoLib.KdoCommand = CType(GetStatsDatabase(), IKdoLib.IKdoDatabase).GetNewCommand("procAcisDeleteRemoteSiteStats2", IKdoLib.CommandType.comStoredProc)
			Using New ComDisposer(koCommand)
				koCommand.AddParameter("lBatchID", lBatchID, 32)
				koCommand.Execute()
			End Using

			' Now that Stats have been deleted it is time to cleanup other Tables, ie Restarts and Recognitions
			' No need to call AcisCopy_PostDeleteBatchStats since its not needed for a remote site and slows down the logic
			'No Need for CleanupBatchDocument and CleanupBatchPage because Edit Actors done in Post Processing.
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.DeleteBatchStatsRecords", Erl(), Err.Description)
		End Try
	End Sub
	''' <summary>
	''' Answers with two COUNT queries and stops at the first nonzero result. The first counts
	''' deleted StatsBatchModule rows that have an empty transfer ID and were not closed by
	''' ACIRSA.exe. The second counts StatsModuleLaunch rows that ended or are not orphaned and
	''' still have an empty CompletedTID. Any error returns False, the same answer as nothing
	''' pending.
	''' </summary>
	Public Function PendingRowsExist() As Boolean
		' Return True if any Stats Rows for this remote RSA are still pending

		Try
			Dim strSQL As String = "SELECT COUNT(*) AS RecordCount FROM StatsBatchModule WHERE Deleted=%1 AND TransferID=%2 AND ModuleCloseUniqueID<>%3"
			' FormatValue renders each placeholder value in the SQL literal form that its column
			' needs.
			strSQL = Replace(strSQL, "%1", GetStatsDatabase().FormatValue("StatsBatchModule", "Deleted", True))
			strSQL = Replace(strSQL, "%2", GetStatsDatabase().FormatValue("StatsBatchModule", "TransferID", ""))
			strSQL = Replace(strSQL, "%3", GetStatsDatabase().FormatValue("StatsBatchModule", "ModuleCloseUniqueID", "ACIRSA.exe"))

			Dim nCount As Integer
			Dim koRecordset As KdoRecordset = GetStatsDatabase().OpenRecordset(strSQL)
			Using New KcRecordset(koRecordset)
				nCount = koRecordset.FieldValueLong("RecordCount")
			End Using
			If nCount <> 0 Then
				Return True
			End If

			strSQL = "SELECT COUNT(*) AS RecordCount FROM StatsModuleLaunch WHERE (EndDateTime IS NOT NULL OR Orphaned<>%1) AND CompletedTID=%2"
			strSQL = Replace(strSQL, "%1", GetStatsDatabase().FormatValue("StatsModuleLaunch", "Orphaned", False))
			strSQL = Replace(strSQL, "%2", GetStatsDatabase().FormatValue("StatsModuleLaunch", "CompletedTID", ""))

			koRecordset = GetStatsDatabase().OpenRecordset(strSQL)
			Using New KcRecordset(koRecordset)
				nCount = koRecordset.FieldValueLong("RecordCount")
			End Using
			If nCount <> 0 Then
				Return True
			End If

		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.PendingRowsExist", Erl(), Err.Description)
		End Try

		Return False
	End Function
	''' <summary>
	''' Tags all pending module-launch rows with strTID and exports only when at least one row was
	''' tagged, so an empty pass produces no upload.
	''' </summary>
	Private Function ExportModuleLaunchStats(strTID As String, strUploadDir As String) As Boolean
		Try
			If MarkModuleLaunchStats(strTID) Then
				XMLExport(StatsTypeEnum.ModuleLaunchStats, strTID, strUploadDir)
				Return True
			End If
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.ExportModuleLaunchStats", Erl(), Err.Description)
		End Try

		Return False
	End Function
	''' <summary>
	''' Same shape as ExportModuleLaunchStats, applied to the administrative audit rows. The
	''' exported data still goes into the shared Tracking.xml name.
	''' </summary>
	Private Function ExportStatsAdminAudit(strTID As String, strUploadDir As String) As Boolean
		Try
			If MarkStatsAdminAudit(strTID) Then
				XMLExport(StatsTypeEnum.AdminAudit, strTID, strUploadDir)
				Return True
			End If
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.ExportStatsAdminAudit", Erl(), Err.Description)
		End Try

		Return False
	End Function

	''' <summary>
	''' The procedure reports how many rows it tagged through its third parameter. That value is
	''' read back by zero-based position 2, in the order the parameters were added, so reordering
	''' the AddParameter calls would read the wrong value. Any exception leaves the count at 0, so
	''' the caller sees False and skips the export.
	''' </summary>
	Private Function MarkBatchStats(lBatchID As Integer, strTID As String) As Boolean
		Dim lAffectedRows As Integer = 0

		Try
			Dim koCommand As KdoCommand = CType(GetStatsDatabase(), IKdoDatabase).GetNewCommand("procAcisMarkBatchStats", CommandType.comStoredProc)
			Using New KcCommand(koCommand)
				Using New KcParameter(koCommand.AddParameter("strTID", strTID, 38))
					Using New KcParameter(koCommand.AddParameter("lBatchID", lBatchID, IKdoLib.Constants.comInteger))
						Using New KcParameter(koCommand.AddParameter("lAffectedRow", 0, IKdoLib.Constants.comInteger, IKdoLib.ParameterType.comOutput))
							koCommand.Execute()
							lAffectedRows = CInt(koCommand.ParameterValue(2))
						End Using
					End Using
				End Using
			End Using

		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.MarkBatchStats", Erl(), Err.Description)
		End Try

		Return lAffectedRows > 0
	End Function

	''' <summary>
	''' This procedure takes only two parameters, so the output count sits at position 1.
	''' </summary>
	Private Function MarkModuleLaunchStats(strTID As String) As Boolean
		Dim lAffectedRows As Int32 = 0

		Try
			Dim koCommand As KdoCommand = CType(GetStatsDatabase(), IKdoDatabase).GetNewCommand("procAcisMarkModuleLaunchStats", CommandType.comStoredProc)
			Using New KcCommand(koCommand)
				Using New KcParameter(koCommand.AddParameter("strTID", strTID, 38))
					Using New KcParameter(koCommand.AddParameter("lAffectedRow", Nothing, IKdoLib.Constants.comInteger, IKdoLib.ParameterType.comOutput))
						koCommand.Execute()
						lAffectedRows = CInt(koCommand.ParameterValue(1))
					End Using
				End Using
			End Using

		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.MarkModuleLaunchStats", Erl(), Err.Description)
		End Try

		Return lAffectedRows > 0
	End Function
	Private Function MarkStatsAdminAudit(strTID As String) As Boolean
		Dim lAffectedRows As Int32 = 0
		Try
			Dim koCommand As KdoCommand = CType(GetStatsDatabase(), IKdoDatabase).GetNewCommand("procAcisMarkStatsAdminAudit", CommandType.comStoredProc)
			Using New KcCommand(koCommand)
				Using New KcParameter(koCommand.AddParameter("strTID", strTID, 38))
					Using New KcParameter(koCommand.AddParameter("lAffectedRow", Nothing, IKdoLib.Constants.comInteger, IKdoLib.ParameterType.comOutput))
						koCommand.Execute()
						lAffectedRows = CInt(koCommand.ParameterValue(1))
					End Using
				End Using
			End Using

		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.MarkStatsAdminAudit", Erl(), Err.Description)
		End Try

		Return lAffectedRows > 0
	End Function
	''' <summary>
	''' Retries the transfers that clsACITid reports as incomplete, one kind at a time. Each kind
	''' runs inside its own Incompleted semaphore, seized with this station's ID. If a kind's lock
	''' cannot be seized, that kind is skipped and the failure is written only to the debug log.
	''' </summary>
	Private Sub CheckStatsStatus(oInetClient As Remote.ACINetClient, bDlgVisible As Boolean)
		Using oACIDebug As New KDBLog
			Try
				Dim strStnName As String = AscentInfo.StationIDRaw
				Dim bDelBatchStatsSent As Boolean = False
				Dim bModLaunchStatsSent As Boolean = False

				Using semStatsCommon As StatsSemaphore = New StatsSemaphore
					If semStatsCommon.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.IncompletedDelBatchStats, strStnName) Then
						bDelBatchStatsSent = ProcessIncompleteStats(oInetClient, m_oTID.GetIncompleteDeletedBatchStatsTIDs, StatsTypeEnum.BatchStats, bDlgVisible)
						semStatsCommon.Relinquish()
					Else
						oACIDebug.StringLog("Cannot lock semaphore to send incompleted deleted batch stats.")
					End If

					If semStatsCommon.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.IncompletedMLStats, strStnName) Then
						bModLaunchStatsSent = ProcessIncompleteStats(oInetClient, m_oTID.GetIncompleteModuleLaunchStatsTIDs, StatsTypeEnum.ModuleLaunchStats, bDlgVisible)
						semStatsCommon.Relinquish()
					Else
						oACIDebug.StringLog("Cannot lock semaphore to send incompleted modulelaunch stats.")
					End If

					If semStatsCommon.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.IncompletedStatAdminAudit, strStnName) Then
						' The call comes before the Or, so the admin-audit retry always runs. Its
						' result is folded into the module-launch flag, so code 110 is logged when
						' any of the three kinds re-sent something.
						bModLaunchStatsSent = ProcessIncompleteStats(oInetClient, m_oTID.GetIncompleteStatsAdminAuditTIDs, StatsTypeEnum.AdminAudit, bDlgVisible) Or bModLaunchStatsSent
						semStatsCommon.Relinquish()
					Else
						oACIDebug.StringLog("Cannot lock semaphore to send incompleted administrative audit stats.")
					End If
				End Using

				If bDelBatchStatsSent Or bModLaunchStatsSent Then
					m_oActivityLog.StatusWrite(110)
					m_oActivityLog.LogWrite(110, 0, "", oInetClient.CentralSiteName)
				End If
			Catch oEx As Exception
				ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.CheckStatsStatus", Erl(), Err.Description)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Each deleted batch that still has no transfer ID gets its own new GUID, folder and upload,
	''' so one batch maps to one transfer. The folder is deleted right after its upload. If anything
	''' throws, the outer catch deletes the folder of the batch in hand, and the semaphore is
	''' disposed in Finally either way.
	''' </summary>
	Private Function SendDeletedBatchStats(oInetClient As Remote.ACINetClient, bDlgVisible As Boolean) As Boolean
		Using oACIDebug As New KDBLog
			Dim bStatsUploaded As Boolean = False
			Dim strUploadSourceFolder As String = ""
			Try
				Dim nCacheID As Integer
				Dim nBatchID As Integer
				Dim strBatchGUID As String
				Dim strImagesFolder As String
				Dim colDeleteBatchesID As NameValueCollection

				Dim semStatsDeletedBatch As New StatsSemaphore
				Try
					If semStatsDeletedBatch.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.DeletedBatchStats, AscentInfo.StationIDRaw) Then
						colDeleteBatchesID = GetDeletedBatchIDsFromDB()

						For i As Integer = 0 To colDeleteBatchesID.Count - 1
							' Keys are ExternalBatchID and values are the BatchGUID column. If a
							' batch ID came back twice, NameValueCollection joins its values with
							' a comma; for example, key 12 with g1 and g2 gives "g1,g2".
							nBatchID = CInt(colDeleteBatchesID.GetKey(i))
							strBatchGUID = ACIGlobal.GenerateGuid()
							strUploadSourceFolder = GetUploadSourceFolder(strBatchGUID)

							If ExportBatchStats(nBatchID, strBatchGUID, strUploadSourceFolder) Then
								' also copy the BatchGUID info for more stats information
								strImagesFolder = colDeleteBatchesID(i)
								If Not String.IsNullOrEmpty(strImagesFolder) Then
									' The plain concatenation relies on GetUploadSourceFolder
									' returning a path that ends in a backslash.
									Using sw As IO.StreamWriter = New IO.StreamWriter(strUploadSourceFolder & "BatchGUID.txt")
										sw.WriteLine(strImagesFolder)
									End Using
								End If
								' The cache number is requested with the batch ID included. The
								' same number is then passed to both FilePut and Action inside
								' StatsUpload.
								nCacheID = m_oTID.GetCacheNumber(oInetClient, clsACITid.TransferType.DeleteBatchStats, strBatchGUID, True, nBatchID)
								StatsUpload(oInetClient, StatsTypeEnum.BatchStats, strBatchGUID, strUploadSourceFolder, nCacheID, bDlgVisible)
								DeleteFolder(strUploadSourceFolder)
								bStatsUploaded = True

								' The stop flag is checked only after a successful export, so
								' batches that export nothing never end the loop early.
								If Me.StopSynchronization Then
									Exit For
								End If
							End If
						Next
						semStatsDeletedBatch.Relinquish()
					Else
						oACIDebug.StringLog("Cannot lock semaphore to send deleted batch stats.")
					End If
				Finally
					If semStatsDeletedBatch IsNot Nothing Then
						semStatsDeletedBatch.Dispose()
					End If
				End Try

			Catch oEx As Exception
				DeleteFolder(strUploadSourceFolder)
				ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.SendDeletedBatchStats", Erl(), Err.Description)
			End Try

			Return bStatsUploaded
		End Using
	End Function
	''' <summary>
	''' Sends all pending module-launch rows as one transfer under a single new GUID. strFolder is
	''' filled only after the semaphore is seized. The outer Finally therefore deletes a folder only
	''' when one may exist, including when the export found nothing or the upload failed.
	''' </summary>
	Private Function SendModuleLaunchStats(oInetClient As Remote.ACINetClient, bDlgVisible As Boolean) As Boolean
		Using oACIDebug As New KDBLog
			Dim strFolder As String = ""
			Dim bStatsUploaded As Boolean = False
			Try
				Try
					Dim nCacheID As Integer
					Dim strModuleLaunchGUID As String

					Dim semStatsModuleLaunch As New StatsSemaphore
					Try
						If semStatsModuleLaunch.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.ModuleLaunchStats, AscentInfo.StationIDRaw) Then
							strModuleLaunchGUID = ACIGlobal.GenerateGuid()
							strFolder = GetUploadSourceFolder(strModuleLaunchGUID)

							If ExportModuleLaunchStats(strModuleLaunchGUID, strFolder) Then
								nCacheID = m_oTID.GetCacheNumber(oInetClient, clsACITid.TransferType.Stats, strModuleLaunchGUID, True)
								StatsUpload(oInetClient, StatsTypeEnum.ModuleLaunchStats, strModuleLaunchGUID, strFolder, nCacheID, bDlgVisible)
								bStatsUploaded = True
							End If
							semStatsModuleLaunch.Relinquish()
						Else
							oACIDebug.StringLog("Cannot lock semaphore to send module launch stats.")
						End If
					Finally
						If semStatsModuleLaunch IsNot Nothing Then
							semStatsModuleLaunch.Dispose()
						End If
					End Try

				Catch oEx As Exception
					ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.SendModuleLaunchStats", Erl(), Err.Description)
				End Try
			Finally
				If Not String.IsNullOrEmpty(strFolder) Then
					DeleteFolder(strFolder)
				End If
			End Try

			Return bStatsUploaded
		End Using
	End Function

	''' <summary>
	''' Same flow as SendModuleLaunchStats for administrative audit rows, using its own lock type
	''' and transfer type.
	''' </summary>
	Private Function SendStatsAdminAudit(oInetClient As Remote.ACINetClient, bDlgVisible As Boolean) As Boolean
		Using oACIDebug As New KDBLog
			Dim strFolder As String = ""
			Dim bStatsUploaded As Boolean = False
			Try
				Try
					Dim nCacheID As Integer
					Dim strStatsAdminAuditGUID As String

					Dim semStatsAdminAudit As New StatsSemaphore
					Try
						If semStatsAdminAudit.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.StatsAdminAudit, AscentInfo.StationIDRaw) Then
							strStatsAdminAuditGUID = ACIGlobal.GenerateGuid()
							strFolder = GetUploadSourceFolder(strStatsAdminAuditGUID)

							If ExportStatsAdminAudit(strStatsAdminAuditGUID, strFolder) Then
								nCacheID = m_oTID.GetCacheNumber(oInetClient, clsACITid.TransferType.StatsAdminAudit, strStatsAdminAuditGUID, True)
								StatsUpload(oInetClient, StatsTypeEnum.AdminAudit, strStatsAdminAuditGUID, strFolder, nCacheID, bDlgVisible)
								bStatsUploaded = True
							End If
							semStatsAdminAudit.Relinquish()
						Else
							oACIDebug.StringLog("Cannot lock semaphore to send administrative audit stats.")
						End If
					Finally
						If semStatsAdminAudit IsNot Nothing Then
							semStatsAdminAudit.Dispose()
						End If
					End Try

				Catch oEx As Exception
					ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.SendStatsAdminAudit", Erl(), Err.Description)
				End Try
			Finally
				If Not String.IsNullOrEmpty(strFolder) Then
					DeleteFolder(strFolder)
				End If
			End Try

			Return bStatsUploaded
		End Using
	End Function

	''' <summary>
	''' Asks the server for the status of each incomplete TID and acts on it. Idle or error
	''' transfers are re-exported under the same TID and uploaded again. Completed ones are marked
	''' uploaded and completed locally. Pending, active, canceling or existing ones are left for a
	''' later pass, and any other status is logged. Returns True if at least one transfer was
	''' re-sent.
	''' </summary>
	Private Function ProcessIncompleteStats(oInetClient As Remote.ACINetClient, oColStatsTID As Microsoft.VisualBasic.Collection, eStatsType As StatsTypeEnum, bDlgVisible As Boolean) As Boolean
		' strUploadSourceFolder points to temp folder, need to be removed if it exists
		Dim strStatsGUID As String
		Dim strUploadSourceFolder As String = ""
		Dim i As Integer
		Dim nCacheID As Integer
		Dim eStatus As Galtarix.ACIS.ACISInterface.ACITransferStatusEnum
		Dim bFound As Boolean = False
		Dim eTransferType As clsACITid.TransferType

		Try
			Dim nCol As Integer = oColStatsTID.Count
			' VB Collections are 1-based, hence the loop from 1 to Count.
			For i = 1 To nCol
				strStatsGUID = CStr(oColStatsTID.Item(i)) ' Use CStr() to avoid VS 2005 possible error message.
				eStatus = CType(oInetClient.GetTidStatus(strStatsGUID), Galtarix.ACIS.ACISInterface.ACITransferStatusEnum)

				Select Case eStatus
					Case Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geIdle, Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geError
                        Using semStats As StatsSemaphore = New StatsSemaphore
                            Dim bStatsSemaphoreSeized As Boolean = True

                            ' An error status is logged and then retried without seizing a lock,
                            ' because bStatsSemaphoreSeized starts as True. An idle status must
                            ' first seize the same lock type that the normal sender of that kind
                            ' uses.
                            If eStatus = Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geError Then
                                m_oActivityLog.LogWrite(4928, eStatus, oInetClient.LastDllError, oInetClient.CentralSiteName)
                            Else
                                Dim eLockType As StatsSemaphore.LockTypeEnum
                                Select Case eStatsType
                                    Case StatsTypeEnum.BatchStats
                                        eLockType = StatsSemaphore.LockTypeEnum.DeletedBatchStats
                                    Case StatsTypeEnum.ModuleLaunchStats
                                        eLockType = StatsSemaphore.LockTypeEnum.ModuleLaunchStats
                                    Case StatsTypeEnum.AdminAudit
                                        eLockType = StatsSemaphore.LockTypeEnum.StatsAdminAudit
                                End Select
                                bStatsSemaphoreSeized = semStats.SeizeNoThrow(GetSystemDatabase(), eLockType, AscentInfo.StationIDRaw, "", 1, 1)
                            End If

                            If bStatsSemaphoreSeized Then
                                strUploadSourceFolder = GetUploadSourceFolder(strStatsGUID)
                                XMLExport(eStatsType, strStatsGUID, strUploadSourceFolder)
                                ' The transfer type follows the stats kind, matching what the
                                ' three senders request: BatchStats maps to DeleteBatchStats,
                                ' AdminAudit to StatsAdminAudit, and anything else to Stats.
                                If eStatsType = StatsTypeEnum.BatchStats Then
                                    eTransferType = clsACITid.TransferType.DeleteBatchStats
                                ElseIf eStatsType = StatsTypeEnum.AdminAudit Then
                                    eTransferType = clsACITid.TransferType.StatsAdminAudit
                                Else
                                    eTransferType = clsACITid.TransferType.Stats
                                End If

                                nCacheID = m_oTID.GetCacheNumber(oInetClient, eTransferType, strStatsGUID, True)
                                StatsUpload(oInetClient, eStatsType, strStatsGUID, strUploadSourceFolder, nCacheID, bDlgVisible)
                                DeleteFolder(strUploadSourceFolder)
                                bFound = True
                                ' IsSeized guards Relinquish because the error path reaches this
                                ' point without having seized the lock.
                                If (semStats.IsSeized()) Then
                                    semStats.Relinquish()
                                End If
                            End If

                        End Using

					Case Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geCompleted
						m_oTID.SetTidUploadedAndCompleted(strStatsGUID, True, True)
					Case Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.gePending, Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geActive, Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geCanceling, Galtarix.ACIS.ACISInterface.ACITransferStatusEnum.geExists
						' nothing to do here
					Case Else
						ACIErrorString.LogError(eStatus, 0, 0, "clsACITracking.ProcessIncompleteStats", 90, ACIErrorString.GetResString(4926), False)
				End Select

				If Me.StopSynchronization Then
					Exit For
				End If
			Next
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITrackingProcessIncompleteStats", Erl(), Err.Description)
		Finally
			' Finally removes only the last folder used, since earlier iterations already deleted
			' their folders after upload.
			If Not String.IsNullOrEmpty(strUploadSourceFolder) Then
				DeleteFolder(strUploadSourceFolder)
			End If
		End Try

		Return bFound
	End Function
	''' <summary>
	''' StatsUpload sends these numeric values to the server as the action code, so renumbering them
	''' changes what the server is asked to do.
	''' </summary>
	Private Enum StatsTypeEnum
		BatchStats = 6
		ModuleLaunchStats = 7
		AdminAudit = 15
	End Enum

	''' <summary>
	''' Creates the target folder, writes the data definition file, then writes Tracking.xml
	''' containing only the rows tagged with strTID. Any kind other than ModuleLaunchStats or
	''' AdminAudit takes the batch export. Errors are logged rather than raised, so callers cannot
	''' detect a partial export.
	''' </summary>
	Private Sub XMLExport(eStatsType As StatsTypeEnum, strTID As String, strPath As String)
		Try
			m_oActivityLog.StatusWrite(30013)
			Dim oFolder As New Galtarix.KfxFileSys.Folder
			oFolder.Path = strPath
			oFolder.CreatePath()

			m_oExport.ExportTrackingDataDefinition(GetStatsDatabase(), ACIFileHelper.PathFix(strPath) & cm_strXMLTrackingSchema)
			If eStatsType = StatsTypeEnum.ModuleLaunchStats Then
				m_oExport.ExportMLTrackingToXml(strTID, GetStatsDatabase(), ACIFileHelper.PathFix(strPath) & cm_strXMLTrackingFile)
			ElseIf eStatsType = StatsTypeEnum.AdminAudit Then
				m_oExport.ExportStatsAdminAudit(strTID, GetStatsDatabase(), ACIFileHelper.PathFix(strPath) & cm_strXMLTrackingFile)
			Else
				m_oExport.ExportBatchTrackingToXml(strTID, GetStatsDatabase(), ACIFileHelper.PathFix(strPath) & cm_strXMLTrackingFile)
			End If
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.XmlExport", Erl(), Err.Description)
		End Try
	End Sub

	''' <summary>
	''' Uploads the folder with FilePut, then asks the server to act on it, using the stats type as
	''' the action code and the same cache number. Returns the server status, or 0 if either call
	''' threw. The callers shown ignore the result and count the transfer as sent.
	''' </summary>
	Private Function StatsUpload(oInetClient As Remote.ACINetClient, eStatsType As StatsTypeEnum, strTID As String, strUploadFolder As String, nFileCacheID As Integer, bDlgVisible As Boolean) As Galtarix.ACIS.ACISInterface.ACITransferStatusEnum
		Using oACIDebug As New KDBLog
			Dim eStatus As Integer = 0
			Try

				oACIDebug.StringLog("About to upload stats files")
				m_oActivityLog.StatusWrite(30012)
				oInetClient.FilePut(strUploadFolder, strTID, nFileCacheID, bDlgVisible)
				eStatus = oInetClient.Action(CInt(eStatsType), strTID, 5, bDlgVisible, nFileCacheID)
				oACIDebug.StringLog("StatsUpload succeeded")
			Catch oEx As Exception
				ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.StatsUpload", Erl(), Err.Description)
			End Try

			Return eStatus
		End Using
	End Function

	''' <summary>
	''' Runs only the local cleanup pass, without the server-side TID updates that CleanupServerTIDs
	''' performs before it.
	''' </summary>
	Public Sub CleanupBatchTIDs(ByRef oOpsSession As AbsOpsSession, oActivity As clsACIActivityLog, oInetClient As Remote.ACINetClient)
		m_oActivityLog = oActivity
		CleanupTIDs(oInetClient, oOpsSession)
	End Sub

	''' <summary>
	''' Handles completed transfers from the property collection in key order. The number handled is
	''' capped by RSAMaxCleanupTransferRecords and the time spent by RSAMaxCleanupSeconds. Unhandled
	''' items keep their TIDs, so a later call picks them up.
	''' </summary>
	Private Sub CleanupTIDCollection(oInetClient As Remote.ACINetClient, ByRef oOpsSession As AbsOpsSession, oACIPropertiesTIDs As Galtarix.ACIS.ACISInterface.ACIProperties)
		Dim oACIProperty As Galtarix.ACIS.ACISInterface.ACIProperties
        Dim i As Integer
        Try

            Dim bBatchDeleted As Boolean
            Dim strTID As String
            Dim nCacheNumber As Integer
            Dim nTransferType As Integer
            Dim nComplete As Short
            Dim lExternalBatchID As Integer = 0
            Dim nUploaded As Short
            Dim strImagesFolder As String
            Dim tempCMD As KdoCommand

            Dim strLocalPath As String = Registry.GetAscentDefaultPath()
            Dim KdoStats = GetStatsDatabase()

            ' The record cap is the smaller of the configured limit and the collection size. For
            ' example, a limit of 500 with 120 items handles at most 120, and a limit of 50
            ' handles at most 50. A limit of 0 handles none.
            Dim nRecordsToHandleinOneTransaction As Integer = If(ACIClientGlobal.RSAMaxCleanupTransferRecords >= oACIPropertiesTIDs.Count(), oACIPropertiesTIDs.Count(), ACIClientGlobal.RSAMaxCleanupTransferRecords)
            Dim nSecondsToHandleinOneTransaction As Integer = 0
            Dim oStopwatch As Stopwatch = New Stopwatch()
            ' Adjust Cleanup Processing in increments based upon nRecordstoHandleinOneTransaction value
            ' This is so that we do not take up too much process time on a Central Site.
            'This loop is to make sure to exit the current instance based on the limited time amount configured as remote_summary_max_cleanup_seconds. If all batchs in collection processed, then exit
            While i < nRecordsToHandleinOneTransaction And nSecondsToHandleinOneTransaction < ACIClientGlobal.RSAMaxCleanupSeconds And Not Me.StopSynchronization
                ' Start on a stopped Stopwatch resumes without resetting it, so Elapsed adds up
                ' across iterations and the seconds check bounds the whole loop rather than one
                ' item.
                oStopwatch.Start()
                strTID = oACIPropertiesTIDs.GetKey(i)
                oACIProperty = CType(oACIPropertiesTIDs(strTID), Galtarix.ACIS.ACISInterface.ACIProperties)
                nTransferType = CInt(oACIProperty.Item("TransferType"))
                nComplete = CType(oACIProperty.Item("BatchComplete"), Short)
                lExternalBatchID = CType(oACIProperty.Item("RemoteSiteExternalBatchID"), Integer)
                bBatchDeleted = False
                ' For type 0 transfers whose batch is complete, local files are removed. If the
                ' batch was uploaded, the batchdb folder and the folder from GetBatchImageFolder
                ' with its .OCR and .PDF siblings are deleted. If not, the batchdb folder is
                ' deleted and the batch itself is deleted through the ops session, whose result
                ' sets bBatchDeleted.
                If nTransferType = 0 And nComplete <> 0 Then
                    nUploaded = CType(oACIProperty.Item("Uploaded"), Short)
                    If nUploaded <> 0 Then
                        ' delete all local batch related files and folders, *not the images*
                        DeleteFolder(strLocalPath & "batchdb\" & strTID)
                        strImagesFolder = GetBatchImageFolder(lExternalBatchID)
                        DeleteFolder(strImagesFolder)
                        DeleteFolder(strImagesFolder & ".OCR")
                        DeleteFolder(strImagesFolder & ".PDF")
                        bBatchDeleted = True
                    Else
                        ' need to remove the local batchDb files
                        DeleteFolder(strLocalPath & "batchdb\" & strTID)
                        bBatchDeleted = DeleteRecallBatch(oOpsSession, lExternalBatchID, oInetClient.CentralSiteName)
                    End If
                End If

                ' The server cache record, the local stats rows and the TID are removed only when
                ' a type 0 batch was deleted, when a nonzero type is complete, or when the type is
                ' StatsAdminAudit, whatever its completion state.
                If (nTransferType = 0 And bBatchDeleted) Or (nTransferType <> 0 And nComplete <> 0) Or (nTransferType = clsACITid.TransferType.StatsAdminAudit) Then
                    ' remove cache record for BCP or DESEND_ACTION
                    nCacheNumber = CInt(oACIProperty.Item("CacheNumber"))
                    oInetClient.Action(5, strTID, 5, False, nCacheNumber)

                    ' Type 1 rows are deleted from StatsModuleLaunch by CompletedTID.
                    ' StatsAdminAudit rows are deleted from StatsAdministrative by TransferID.
                    ' Every other type goes through a stored procedure keyed by the TID.
                    If nTransferType = 1 Then

                        tempCMD = KdoStats.GetNewCommand("#", CommandType.comSQL)
                        'Delete module launch transfer information
                        Using cmdDeleteRemoteSiteStats = New ComDisposer(tempCMD)
                            Dim SQLdeleteStmt As String

                            SQLdeleteStmt = "DELETE FROM " & "StatsModuleLaunch" & " WHERE " & "CompletedTID" & " = " & KdoStats.FormatCommandValue("StatsModuleLaunch", "CompletedTID", strTID, tempCMD)
                            tempCMD.Command = SQLdeleteStmt
                            tempCMD.Execute()

                        End Using

                    ElseIf nTransferType = clsACITid.TransferType.StatsAdminAudit Then
                        tempCMD = KdoStats.GetNewCommand("#", CommandType.comSQL)
                        'Delete administrative audit transfer information
                        Using cmdDeleteRemoteSiteStats = New ComDisposer(tempCMD)
                            Dim SQLdeleteStmt As String

                            SQLdeleteStmt = "DELETE FROM " & "StatsAdministrative" & " WHERE " & "TransferID" & " = " & KdoStats.FormatCommandValue("StatsAdministrative", "TransferID", strTID, tempCMD)

                            tempCMD.Command = SQLdeleteStmt
                            tempCMD.Execute()

                        End Using

                    Else
                        tempCMD = KdoStats.GetNewCommand("procAcisDeleteRemoteSiteStats", Galtarix.IKdoLib.CommandType.comStoredProc)
                        Using cmdDeleteRemoteSiteStats As ComDisposer = New ComDisposer(tempCMD)
                            tempCMD.AddParameter("strTID", strTID, 38)

                            tempCMD.Execute()
                        End Using
                    End If
                    tempCMD = Nothing

                    ' DeleteTID runs last, so an exception in an earlier step leaves the TID in
                    ' place and ends the whole loop in the catch. The next cleanup run then sees
                    ' that TID again.
                    m_oTID.DeleteTID(strTID)
                End If
                oStopwatch.Stop()
                ' CInt rounds half to even, so 2.5 elapsed seconds counts as 2.
                nSecondsToHandleinOneTransaction = CInt(oStopwatch.Elapsed.TotalSeconds)
                i += 1
            End While

        Catch oEx As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.CleanupTIDCollection", Erl(), Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' With RSAPartitioningTransferCleanup set, completed TIDs are counted and cleaned separately
    ''' for each of the 16 hex-digit patterns. Each pattern is handled under a TIDCleanup semaphore
    ''' seized with that pattern. Otherwise, all completed TIDs are fetched and cleaned under a
    ''' single lock seized with an empty pattern.
    ''' </summary>
    Private Sub CleanupTIDs(oInetClient As Remote.ACINetClient, ByRef oOpsSession As AbsOpsSession)
        Using oACIDebug As New KDBLog
			Try
                Dim bPartitioningTransferCleanup As Boolean = True
                Dim oACIPropertiesTIDs As Galtarix.ACIS.ACISInterface.ACIProperties = Nothing
                Dim nCountOfCompletedTIDs As Integer = 0
                Dim oStopWatch As Stopwatch = New Stopwatch()
                oStopWatch.Start()
                Using semStats As StatsSemaphore = New StatsSemaphore()
                    If ACIClientGlobal.RSAPartitioningTransferCleanup Then
                        ' The unfiltered count lets the 16 per-pattern queries be skipped entirely
                        ' when nothing is completed.
                        Dim nTotalRecords As Integer = m_oTID.GetCountOfCompletedTIDs(oInetClient.CentralSiteGUID, "")

                        If nTotalRecords > 0 Then
                            ' We have records to clean up, so iterate through the 16 hex digit patterns
                            Dim sHex() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "a", "b", "c", "d", "e", "f"}
                            For Each strGuidPattern As String In sHex
                                Dim nCountOfCompletedTIDsByGuid As Integer = m_oTID.GetCountOfCompletedTIDs(oInetClient.CentralSiteGUID, strGuidPattern)
                                nCountOfCompletedTIDs += nCountOfCompletedTIDsByGuid
                                oACIDebug.VariableLog(NameOf(strGuidPattern), strGuidPattern)
                                oACIDebug.VariableLog(NameOf(nCountOfCompletedTIDsByGuid), nCountOfCompletedTIDsByGuid)

                                If nCountOfCompletedTIDsByGuid > 0 Then
                                    ' Processing Cleanup a subset of remote site data for a given CS/RS pair
                                    If semStats.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.TIDCleanup, AscentInfo.StationIDRaw, strGuidPattern, 1, 1) Then
                                        oACIPropertiesTIDs = m_oTID.GetCompletedTIDs(oInetClient.CentralSiteGUID, strGuidPattern)
                                        CleanupTIDCollection(oInetClient, oOpsSession, oACIPropertiesTIDs)
                                        oACIDebug.VariableLog("oACIPropertiesTIDs.Count", oACIPropertiesTIDs.Count())
                                        ' The collection is cleared and the lock released before
                                        ' the next pattern, so only one slice's items sit in
                                        ' oACIPropertiesTIDs at a time.
                                        oACIPropertiesTIDs.Clear()
                                        semStats.Relinquish()
                                    End If
                                End If
                                ' A stop request is honoured only between patterns; a slice
                                ' already in progress runs until CleanupTIDCollection returns.
                                If Me.StopSynchronization Then
                                    Exit For
                                End If
                            Next
                        End If
                    Else
                        ' For backward compatibility purposes, continue processing all subsets of data until all data is caught up
                        If semStats.SeizeNoThrow(GetSystemDatabase(), StatsSemaphore.LockTypeEnum.TIDCleanup, AscentInfo.StationIDRaw, "") Then
                            oACIPropertiesTIDs = m_oTID.GetCompletedTIDs(oInetClient.CentralSiteGUID, "")
                            CleanupTIDCollection(oInetClient, oOpsSession, oACIPropertiesTIDs)
                            oACIDebug.VariableLog("oACIPropertiesTIDs.Count", oACIPropertiesTIDs.Count())
                            nCountOfCompletedTIDs = oACIPropertiesTIDs.Count()
                        End If
                    End If
                End Using
                oStopWatch.Stop()
                oACIDebug.VariableLog(NameOf(oStopWatch.ElapsedMilliseconds), oStopWatch.ElapsedMilliseconds())
            Catch oEx As Exception
				ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.CleanupTIDs", Erl(), Err.Description)
			End Try
		End Using
	End Sub

	''' <summary>
	''' Checks each distinct ImageDir from BatchDef for a subfolder named by the batch's hex number
	''' and returns the first one that exists. If none exists or the query fails, it returns the
	''' Images folder under the default path instead, so callers get a path even when no such folder
	''' exists.
	''' </summary>
	Private Function GetBatchImageFolder(nBatchID As Integer) As String
		Try
			Dim koCommand As KdoCommand = CType(GetSystemDatabase(), IKdoDatabase).GetNewCommand("#", CommandType.comSQL)
			Dim koRecordset As KdoRecordset = Nothing
			Using New KdoComDisposer(koCommand)
				koCommand.Command = "SELECT DISTINCT ImageDir FROM BatchDef"
				koRecordset = koCommand.OpenRecordset
			End Using

			Using New KcRecordset(koRecordset)
				While Not koRecordset.EOF
					Dim strImageFolder As String = koRecordset.FieldValueString("ImageDir") & "\" & ACIGlobal.HexBatchNumber(nBatchID)
					If My.Computer.FileSystem.DirectoryExists(strImageFolder) Then
						Return strImageFolder
					End If
					koRecordset.MoveNext()
				End While
			End Using

		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.GetBatchImageFolder", Erl(), Err.Description, False)
		End Try

		Return Registry.GetAscentDefaultPath() & "Images\" & ACIGlobal.HexBatchNumber(nBatchID)
	End Function

    Private Function HexBatchNumber(lBatchID As Integer) As String
        Return Right("00000000" & Hex(lBatchID), 8)
    End Function
    ''' <summary>
    ''' Creates the connection on first use and reopens it whenever it is closed. On failure it
    ''' closes and releases the object and clears the field, so the next call starts fresh. It then
    ''' returns Nothing, which makes the caller's next member access throw into that caller's own
    ''' catch.
    ''' </summary>
    Private Function GetSystemDatabase() As KdoDatabase
		Try
			If m_oSystemDatabase Is Nothing Then
				m_oSystemDatabase = New KdoDatabase
				m_oSystemDatabase.ActivatePassword = "<DB_ACTIVATION_PASSWORD>"
			End If

			If Not m_oSystemDatabase.IsOpen Then
				m_oSystemDatabase.Open()
			End If

			Return m_oSystemDatabase
		Catch oEx As Exception
			If Not m_oSystemDatabase Is Nothing Then
				If m_oSystemDatabase.IsOpen Then
					m_oSystemDatabase.Close()
				End If
				ACIServer.ACIGlobal.ReleaseComObject(m_oSystemDatabase)
				m_oSystemDatabase = Nothing
			End If
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.GetSystemDatabase", Erl(), Err.Description)
			Return Nothing
		End Try
	End Function
	''' <summary>
	''' Same pattern as GetSystemDatabase, except that the connection is opened through OpenStatsDB.
	''' </summary>
	Private Function GetStatsDatabase() As KdoDatabase
		Try
			If m_oKdoDBStat Is Nothing Then
				m_oKdoDBStat = New KdoDatabase
				m_oKdoDBStat.ActivatePassword = "<DB_ACTIVATION_PASSWORD>"

			End If

			If Not m_oKdoDBStat.IsOpen Then
				m_oKdoDBStat.OpenStatsDB()
			End If

			Return m_oKdoDBStat

		Catch oEx As Exception

			If Not m_oKdoDBStat Is Nothing Then
				If m_oKdoDBStat.IsOpen Then
					m_oKdoDBStat.Close()
				End If
				ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDBStat)
				m_oKdoDBStat = Nothing
			End If

			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.GetStatsDatabase", Erl(), Err.Description)
			Return Nothing
		End Try
	End Function

    ''' <summary>
    ''' Any error reported by PruneNoThrow is collected into locals and then discarded.
    ''' </summary>
    Private Sub DeleteFolder(ByRef strPath As String)
        Dim nErrID As Integer
        Dim strErrMsg As String = ""

        Dim oFolder As New Galtarix.KfxFileSys.Folder
        oFolder.Path = strPath
        oFolder.PruneNoThrow(nErrID, strErrMsg)
    End Sub
    ''' <summary>
    ''' Returns an empty collection on any error, so SendDeletedBatchStats then uploads nothing.
    ''' </summary>
    Private Function GetDeletedBatchIDsFromDB() As NameValueCollection

        Dim nvcDeleteBatchIDs As New NameValueCollection

        Try
            Dim stDB As KdoDatabase = GetStatsDatabase()
            Dim koCommand As KdoCommand = CType(stDB, IKdoDatabase).GetNewCommand("#", CommandType.comSQL)
            Dim koRecordset As KdoRecordset = Nothing
            Using New KdoComDisposer(koCommand)
                ' Unlike the count in PendingRowsExist, this query explicitly accepts a NULL
                ' ModuleCloseUniqueID as well as a NULL TransferID.
                koCommand.Command = "SELECT ExternalBatchID, BatchGUID FROM StatsBatchModule WHERE Deleted=1 AND (TransferID='' OR TransferID IS NULL) AND (ModuleCloseUniqueID IS NULL or ModuleCloseUniqueID<>'ACIRSA.exe')"
                koRecordset = koCommand.OpenRecordset
            End Using

            Using New KcRecordset(koRecordset)
                While Not koRecordset.EOF
                    nvcDeleteBatchIDs.Add(koRecordset.FieldValue("ExternalBatchID").ToString, koRecordset.FieldValue("BatchGUID").ToString)
                    koRecordset.MoveNext()
                End While
            End Using

        Catch oEx As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.GetDeletedBatchIDsFromDB", Erl(), Err.Description)
        End Try

        Return nvcDeleteBatchIDs

    End Function

    ''' <summary>
    ''' Builds the folder from the local path plus the TID, with a trailing backslash, so that
    ''' callers can append file names directly.
    ''' </summary>
    Private Function GetUploadSourceFolder(strTID As String) As String
		Dim strUploadSourceFolder As String = Registry.GetAscentLocalPath() & strTID & "\"
		Using oACIDebug As New KDBLog
			oACIDebug.ReturnValue = strUploadSourceFolder
		End Using

		Return strUploadSourceFolder
	End Function

	''' <summary>
	''' Configures the converter once: the mapping path, the central-site data definition type, and
	''' the schema name that XMLExport later writes. A failure here is only logged, and any field
	''' not yet assigned stays Nothing.
	''' </summary>
	Public Sub New()
		Try
			m_oExport = New AcisDbXmlConverter
			m_oTID = New clsACITid

			m_oExport.MappingPath = Registry.GetAscentLocalPath()
			m_oExport.DataDefinitionType = KfxAcXmlDataDefType.comCentralSiteDataDef
			m_oExport.ExportDataDefinitionFile = cm_strXMLTrackingSchema
		Catch oEx As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.Class_Initialize", Erl(), Err.Description)
		End Try
	End Sub

    ''' <summary>
    ''' Locks the batch, using LockBatch2 by ID when it is in the error-locked state and an RSA lock
    ''' otherwise, deletes it through the ops session, and logs message 1013. An empty batch name
    ''' skips the delete but still returns True. Any exception returns False and logs message 1014
    ''' with the error text, but only once the name is known.
    ''' </summary>
    Private Function DeleteRecallBatch(ByRef oOpsSession As AbsOpsSession, lBatchID As Integer, strCSName As String) As Boolean
        Dim strBatchName As String = String.Empty
        Dim nErrNumber As Integer
        Dim strMessage As String
        Try
            Dim batchInfo As AbsBatchInfo = oOpsSession.GetBatchInfo(lBatchID)
            Using New ComDisposer(batchInfo)
                strBatchName = batchInfo.Name
                If strBatchName.Length > 0 Then
                    Dim oBatch As AbsBatch
                    If batchInfo.State <> BatchState.STATE_ERROR_LOCKED Then
                        oBatch = oOpsSession.LockBatch(batchInfo, BatchLockType.LOCK_RSA)
                    Else
                        oBatch = oOpsSession.LockBatch2(lBatchID, 15000)
                    End If
                    ' If batch is in recall list, BatchSvr cannot delete it.
                    ' Need to delete with kdotool in all cases
                    Using New ComDisposer(oBatch)
                        oOpsSession.DelBatch(oBatch, 64, 0, "")
                    End Using

                    nErrNumber = 1013
                    strMessage = ACIErrorString.ReplaceString(nErrNumber, strBatchName)
                    ACIErrorString.LogError(0, 0, 0, "", 0, strMessage, False)
                    m_oActivityLog.LogWriteString(1013, strMessage, strCSName)
                End If
            End Using

            Return True
        Catch oEx As Exception
            If Not String.IsNullOrEmpty(strBatchName) Then
                nErrNumber = 1014
                strMessage = ACIErrorString.ReplaceString(nErrNumber, strBatchName) & "(" & Err.Description & ")"

                ACIErrorString.LogError(Err.Number, 0, 0, "clsACITracking.DeleteRecallBatch", Erl(), strMessage, False)
                m_oActivityLog.LogWriteString(Err.Number, strMessage, strCSName)
            End If
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Converter warnings go only to the error log, and the export carries on.
    ''' </summary>
    Private Sub m_oExport_Warning(ByRef strWarning As String) Handles m_oExport.Warning
        ACIErrorString.LogError(0, 0, 0, "", 0, strWarning, False)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
		' Each database is closed if open before it is released. Each field is then set to
		' Nothing, and disposedValue makes later calls do nothing.
		If Not Me.disposedValue Then
			If disposing Then
				If m_oExport IsNot Nothing Then
					m_oExport.Dispose()
					m_oExport = Nothing
				End If
				If m_oTID IsNot Nothing Then
					m_oTID.Dispose()
					m_oTID = Nothing
				End If
				If Not m_oKdoDBStat Is Nothing Then
					If m_oKdoDBStat.IsOpen Then
						m_oKdoDBStat.Close()
					End If
					ACIServer.ACIGlobal.ReleaseComObject(m_oKdoDBStat)
					m_oKdoDBStat = Nothing
				End If
				If Not m_oSystemDatabase Is Nothing Then
					If m_oSystemDatabase.IsOpen Then
						m_oSystemDatabase.Close()
					End If
					ACIServer.ACIGlobal.ReleaseComObject(m_oSystemDatabase)
					m_oSystemDatabase = Nothing
				End If
			End If
		End If
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
