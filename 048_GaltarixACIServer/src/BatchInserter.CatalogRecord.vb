' Writes a batch's entry in the system batch catalog and its statistics while the batch is being
' inserted. CreateBatchCatalogRecord adds the catalog row in the eXBS_Locked_EXT_PROC state. If
' the catalog stored the batch under another name, it renames the Batch row in the source
' database, and it deletes the catalog row again if that rename fails. UpdateBatchCatalogRecord
' then fills the row from the create and unlock info, settles the final state and process ID, and
' commits through BatchCatDBClient. UpdateBatchStatistics edits the last statistics row and links
' it to the batch row through CurStatistics. All three read the shared m_oCreateInfo and
' m_oUnlockInfo, so those must be filled before any of them runs.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Galtarix.KfxFileSys.Interop
Imports Galtarix.ACSBST.Interop
Imports ACConfig
Imports Galtarix.CaptureDataObjects.Interop
Imports BCDBCom
Imports Galtarix.AbsDB
Imports Galtarix.IKdoLib
Imports Galtarix.IKfxDb.Interop
Imports Galtarix.Capture.ACWFLib.Interop
Imports ACISTranslation

Partial Friend Class BatchInserter
	Implements IDisposable

	'TEMP CONSTANTS-----------------------------------------------------------------------------

	Private Function CreateBatchCatalogRecord() As Boolean
		Dim lTempBatchID As Integer = 0
		Dim strTempBatchName As String = ""

		Dim kdolog As KDBLog = Nothing

		Try
			kdolog = New KDBLog()

			Try
				kdolog.StringLog("Adding New Record")

				' The ID and name are copied before the add call so that a changed name can be
				' detected afterwards, and so that the failure path below still has an ID for
				' deleting the catalog row.
				lTempBatchID = m_oCreateInfo.lExternalBatchID
				strTempBatchName = m_oCreateInfo.strBatchName
10:				m_oCreateInfo.lExternalBatchID = AddBatchCatRecord(lTempBatchID,
																   strTempBatchName,
																   m_oCreateInfo.strBatchClassName,
																   m_oCreateInfo.lBatchClassId,
																   eBatchTypeEnums.eAciBatch,
																   ACSystemDBFunctions.ACSysDBExtBatchStateEnums.eXBS_Locked_EXT_PROC,
																   m_oCreateInfo.lPriority,
																   m_strStationID,
																   m_oCreateInfo.bContainsErrors,
																   m_oCreateInfo.strBatchGuid,
																   m_oCreateInfo.dtmCreationDate,
																   m_oCreateInfo.lCreationTimeZone,
																   m_oCreateInfo.strCreationSiteGuid,
																   m_oCreateInfo.strCreationSiteName,
																   m_oCreateInfo.strCreationSiteTZName,
																   m_oCreateInfo.dateReceived,
																   m_oCreateInfo.lReceivedTimeZone,
																   m_oCreateInfo.strReceivedSiteGuid,
																   m_oCreateInfo.strReceivedSiteName,
																   m_oCreateInfo.strReceivedSiteTZName,
																   m_oCreateInfo.lValProfileKey,
																   BatchInserterSessionInfo.UserID)

				kdolog.StringLog("New Record successfully added")
			Catch ex As Exception
				' A failure while adding is logged, not raised, and the caller sees False. The
				' error text carries the Erl label, which is 10 for the add call.
				DebugCode.LogError(Err.Number, 0, 0, Err.Source & ";" & "BatchInserter.CreateBatchCatalogRecord (" & CStr(Erl()) & ")", Erl(), Err.Description, False)
				CreateBatchCatalogRecord = False
				Exit Function
			End Try

			Try
				'check if the name has been changed.
30:				If m_oCreateInfo.strBatchName <> strTempBatchName Then
					kdolog.StringLog("Added batch as: " + strTempBatchName)
					With m_Messages
						.WarningMsg = ErrorCodes.LookupLogMessage(2002) + strTempBatchName
					End With
					m_oCreateInfo.strBatchName = strTempBatchName
40:					Dim oRecordset As KdoRecordset = m_oKdoDbSource.OpenRecordset("SELECT * FROM Batch")
					Using oKcRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset)
						With oRecordset
50:							.Edit()
							.FieldValue("Name") = m_oCreateInfo.strBatchName
80:							.Update()
90:							.Close()
						End With
					End Using
				End If
			Catch ex As Exception
				' The error details are saved first because the cleanup below can raise its own
				' exception, which would replace the values held in Err.
				Dim lErrNumber As Integer = Err.Number
				Dim strErrSource As String = Err.Source
				Dim strErrDescription As String = Err.Description
				Dim lErrLine As Integer = Erl()
				Try
					' This undoes the catalog add so that a failed rename leaves no orphan catalog
					' row. Any failure of this cleanup is swallowed so that the original error is
					' the one raised.
					Dim oCommand As KdoCommand = m_oKdoDbACSystem.GetNewCommand(SP_procDeleteBatch, IKdoLib.CommandType.ProcedureTable)
					Using oKcCommand As New Galtarix.DBCopy.KcCommand(oCommand)
						Using oParameter As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("lExternalBatchID", lTempBatchID))
							oCommand.Execute()
						End Using
					End Using
				Catch ex1 As Exception
				End Try

				Err.Raise(lErrNumber, strErrSource & ";" & "BatchInserter.CreateBatchCatalogRecord (" & CStr(lErrLine) & ")", strErrDescription)
			End Try

		Finally
			If kdolog IsNot Nothing Then
				kdolog.Dispose()
			End If
		End Try

		' Reached only when both the add and the optional rename succeed, because a rename failure
		' is re-raised instead of returning.
		CreateBatchCatalogRecord = True

	End Function

	Private Sub UpdateBatchCatalogRecord(Optional ByVal strCentralSiteName As String = "",
										Optional ByVal nNextTransferStatus As Integer = 0,
										Optional ByVal strRemoteSiteGuid As String = "",
										Optional ByVal nReplicationDelayTime As Integer = 0)

		Dim kdolog As KDBLog = Nothing

		Try
			kdolog = New KDBLog()
			Try
				Dim lProcessID As Integer
				Dim eBatchState As AbsBatchState
				Dim eCurrentBatchState As Galtarix.ACIS.ACISInterface.InProgressStateEnum
				Dim strRemoteBatchName As String
				Dim strUserID As String

				'batch classname / also set the batchclass id for the batchcatalog
				If m_oCreateInfo.lCentralSiteBatchDefID > 0 Then
					If m_oCreateInfo.lCentralSiteBatchDefID <> m_oCreateInfo.lBatchClassId Then
						Dim sSQL As String
						Dim sValue As String
						sSQL = "UPDATE BatchCatalog SET BatchDefID=" & CStr(m_oCreateInfo.lBatchClassId) & ", ClassName=%s" & _
							   " WHERE ExternalBatchID=" & CStr(m_oCreateInfo.lExternalBatchID)

						' FormatValue renders the class name as a literal for this column, and the
						' literal replaces the %s placeholder in the statement. For example, an ID
						' of 5 gives "...BatchDefID=5, ClassName=<formatted name> WHERE
						' ExternalBatchID=...".
						sValue = m_oKdoDbACSystem.FormatValue("BatchCatalog", "ClassName", m_oCreateInfo.strBatchClassName)
						sSQL = Replace(sSQL, "%s", sValue)
						m_oKdoDbACSystem.Execute(sSQL)
					End If
				End If

				'update the date properly
				Dim oRecordset As KdoRecordset = GetBatchRow()
				' The command is created with placeholder text and gets its real statement below,
				' once the batch row's CreateDateTime is known. Using FormatCommandFieldValue with
				' the command lets the date be formatted for this database.
				Dim oCommand As KdoCommand = m_oKdoDbACSystem.GetNewCommand("#", IKdoLib.CommandType.TextTable)
				Using oKcRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset), oKcCommand As New Galtarix.DBCopy.KcCommand(oCommand)
					Dim dtCreateDateTime As Date = CDate(oRecordset.FieldValue("CreateDateTime"))
					oCommand.Command = "UPDATE BatchCatalog SET " + m_oKdoDbACSystem.FormatCommandFieldValue("BatchCatalog", "CreationDate", dtCreateDateTime, oCommand) &
									   " WHERE ExternalBatchID=" & CStr(m_oCreateInfo.lExternalBatchID)
					oCommand.Execute()
				End Using

10:				eBatchState = m_oUnlockInfo.lState
20:				lProcessID = m_oUnlockInfo.lProcessID
30:				If lProcessID = ACSysDBProcIdEnums.eProcID_nothing AndAlso eBatchState <> AbsBatchState.eSuspended Then
40:					eBatchState = AbsBatchState.NTS_Validating
50:
				ElseIf eBatchState = AbsBatchState.eSuspended Then
					'
					' There is an exception associated with this batch.
					' We need to get the exception ID and set it in the batch 
					' because Validation sends an "lProcID = eProcID_Nothing" 
					' rather than sending the relevant exception ID, as we do for 
					' other stages when a batch goes into eSuspended state.
					'

					'Batch was not created with and if one couldn't be resolved the original value would be left
60:					Dim oQueryCommand As KdoCommand = m_oBatchKdoDatabase.GetNewCommand("qryExceptionQueueForBatch", IKdoLib.CommandType.Procedure)
					Using oKcQueryCommand As New Galtarix.DBCopy.KcCommand(oQueryCommand)
70:						Dim oQueryRecordset As KdoRecordset = oQueryCommand.OpenRecordset()
						Using oKcQueryRecordset As New Galtarix.DBCopy.KcRecordset(oQueryRecordset)
80:							lProcessID = oQueryRecordset.FieldValueLong("ExceptionID")
						End Using
					End Using
				End If

				' For a non-remote batch, eCurrentBatchState keeps its default enum value and the
				' remote name stays empty.
				strRemoteBatchName = ""
				If m_BatchInserterFlags.Remote Then
					eCurrentBatchState = Galtarix.ACIS.ACISInterface.InProgressStateEnum.eXBS_Remote
					strRemoteBatchName = strCentralSiteName
				End If

				'ASCENT will store the userID in ACSystemDBFunctions.ACSysDBExtBatchStateEnums.eXBS_AscentReady or ACSystemDBFunctions.ACSysDBExtBatchStateEnums.eXBS_eFSAscentReady states
				If eBatchState = AbsBatchState.RENLETEC_AscentReady OrElse _
				   eBatchState = AbsBatchState.RENLETEC_eFSAscentReady Then
					strUserID = BatchInserterSessionInfo.UserID
				Else
					strUserID = ""
				End If

120:			Using oBatchDBClient As New BatchCatDBClient

130:				With oBatchDBClient
						.SetDatabase(m_oKdoDbACSystem)

140:					.PrepareEdit2(m_oCreateInfo.lExternalBatchID, m_oBatchSemaphore.LockID)

						'udpate rows in BatchCatalog db/ update rows in BatchExceptionXREF table.
150:					.UpdateBatch(m_oCreateInfo.lExternalBatchID,
									 lProcessID,
									 eBatchState,
									 m_oUnlockInfo.strNextSiteGUID,
									 m_oUnlockInfo.strNextSiteName,
									 m_oCreateInfo.lPriority,
									 m_strStationID,
									 m_oCreateInfo.bContainsErrors,
									 m_oCreateInfo.lValProfileKey,
									 m_oCreateInfo.lActualPages,
									 m_oCreateInfo.lActualDocs,
									 m_oCreateInfo.lInternalFlags,
									 m_oCreateInfo.strDescription,
									 m_oBatchSemaphore.LockID,
									 eCurrentBatchState,
									 strRemoteBatchName,
									 m_oUnlockInfo.eBatchType,
									 m_oCreateInfo.strScanStationID,
									 m_oCreateInfo.strScanUserID,
									 m_oCreateInfo.lReserved01,
									 m_oCreateInfo.strBatchReferenceID,
									 String.Empty, 'checkinerror
									 strUserID, 'userID,
									 m_oCreateInfo.lReleasedDocs,
									 m_oCreateInfo.lReleasedPages,
									 m_oCreateInfo.bQCProcessed)

						Try
							.BeginTransactionWithoutRetries()

160:						.CommitBatch()

							' The transfer status is set only when a positive status is passed;
							' the default of 0 skips this step.
							If nNextTransferStatus > 0 Then
								Dim oCommand1 As KdoCommand = m_oKdoDbACSystem.GetNewCommand("procSetAcisCTransferStatus", IKdoLib.CommandType.ProcedureTable)
								Using oComDisposer As New Galtarix.RENLETEC.Interop.ComDisposer(oCommand1)
									Using oParam1 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("strTID", m_strTID, 38)), _
											oParam2 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("nTStatus", nNextTransferStatus, 0)), _
											oParam3 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("strError", "", 400)), _
											oParam4 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("bWantReturn", False, 0)), _
											oParam5 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("strSiteGUID", strRemoteSiteGuid, 38)), _
											oParam6 As New Galtarix.DBCopy.KcParameter(oCommand1.AddParameter("nDelayTime", nReplicationDelayTime, 0))
										oCommand1.ExecuteAsReader()
									End Using
								End Using
							End If

							' The batch file is copied only for the current file type, and inside
							' the transaction, so a failed copy rolls back the catalog commit.
							If BatchFileType = BatchInserter.BatchFileTypeEnum.Current_BatchMdb Then
								CopyBatchFileToAscent()
							End If

							.CommitTransaction()
							' The completion flag is set only after a successful commit, never on
							' the rollback path.
							m_BatchInserterFlags.InsertingBatchCompleted = True
						Catch ex As Exception
							.RollbackTransaction()
							Throw ex
						Finally
							' The database is detached in Finally so that the client holds no
							' reference on either path.
							.SetDatabase(Nothing)
						End Try
					End With
				End Using

			Catch ex As Exception
				Dim strError As String

				' The label from Erl() is added to the error source, and an existing source is
				' kept in front, separated by ";", so that callers see the whole call chain.
				strError = "BatchInserter.UpdateBatchCatalogRecord (" & CStr(Erl()) & ")"

				If Len(Err.Source) > 0 Then
					strError = Err.Source & ";" & strError
				End If

				kdolog.StringLog(strError & ": error (" & Str(Err.Number) & "), " & Err.Description)
				Err.Raise(Err.Number, strError, Err.Description)
			End Try
		Finally
			If kdolog IsNot Nothing Then
				kdolog.Dispose()
			End If
		End Try
	End Sub

	Private Sub UpdateBatchStatistics()
		Dim nStatisticsId As Integer
		Dim oRecordset As KdoRecordset
		Dim oCommand As KdoCommand
		Dim kdolog As KDBLog = Nothing

		Try
			kdolog = New KDBLog()

			Try
				' The error text is looked up only for a suspended batch that arrived without one;
				' text already supplied is never overwritten.
				If m_oUnlockInfo.lState = AbsBatchState.eSuspended And Len(m_oUnlockInfo.strErrorText) = 0 Then
					'
					' Find out what Error Text must be written to the statistics table.
					' We must find out what ProcessId caused this error and get the last Error Text
					' This step is skipped if there is already an Error Text.
32:					oCommand = m_oBatchKdoDatabase.GetNewCommand(SP_PROCBATCHSTATISTICS, IKdoLib.CommandType.ProcedureTable)
					Using oKcCommand As New Galtarix.DBCopy.KcCommand(oCommand)
34:						oRecordset = m_oBatchKdoDatabase.OpenCommandRecordset(oCommand)
						Using oKcRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset)
							With oRecordset
								If .EOF = False Then
									' Move to the last row.
36:									.MoveLast()
									' Get the ProcessId and State of the LAST row entered
38:									If .FieldValueLong("ProcessID") = 15000 And .FieldValueShort("State") = 32 Then
										m_oUnlockInfo.strErrorText = .FieldValueString("ErrorText")
									End If
								End If
							End With
						End Using
					End Using
				End If

				'INSERT statistics rows
				'      only if version 7 or later
40:				If SourceBatchIsAtLeastVersion(7, 0) Then
50:					StatisticsInsert()
				End If

60:				If SourceBatchIsAtLeastVersion(6, 0) Then

					'modify the statistics record entry
70:					oCommand = m_oBatchKdoDatabase.GetNewCommand(SP_PROCBATCHSTATISTICS, IKdoLib.CommandType.ProcedureTable)
					Using oKcCommand As New Galtarix.DBCopy.KcCommand(oCommand)
80:						oRecordset = m_oBatchKdoDatabase.OpenCommandRecordset(oCommand)
						Using oKcRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset)
90:							With oRecordset
								If .EOF = False Then

									' Move to the last row.
100:								.MoveLast()

									' Use the last row for the statistics entry

									' Update the last statistics row, end time and error
110:								.Edit()
									.FieldValue("ProcessID") = AbsProcessID.eProcID_Ascent
									.FieldValue("State") = GetModifiedBatchState()
									.FieldValue("ErrorCode") = m_oUnlockInfo.lErrorCode
									.FieldValue("ErrorText") = m_oUnlockInfo.strErrorText
									Dim datReceived As Date
									'set the "received date/time". Stored in the current time zone (on this computer).
									If m_tRecFile.Version < 3 Then
										'batch file before v 3 so we need to fix up the time
										datReceived = DateAndTime.DateAdd(DateInterval.Minute, m_oCreateInfo.lReceivedTimeZone - m_oCreateInfo.lCreationTimeZone, m_oCreateInfo.dateReceived)
									Else
										datReceived = m_oCreateInfo.dateReceived
									End If

									' Local-time databases store the date as it is. Other
									' databases get a UTC time plus GetDbTimeOffset() minutes.
									If m_oBatchKdoDatabase.Dbms.GetDataArchitecture() = KfxDbmsType.eKFXDBMS_LOCALTIME Then 'Oracle, SQL Server
										.FieldValue("EndDateTime") = datReceived
									Else 'gmt
										.FieldValue("EndDateTime") = datReceived.ToUniversalTime.AddMinutes(GetDbTimeOffset())
									End If
150:								.Update()
									'
									'Set CurStatistics column in catalog
									'
									nStatisticsId = .FieldValue("StatisticsId")
								End If
170:							.Close()
							End With
						End Using
					End Using
				End If

200:			Dim oKdoRecordset As KdoRecordset = GetBatchRow()
				'Can be closed
				Using oKcBatchRecordset As New Galtarix.DBCopy.KcRecordset(oKdoRecordset)
					With oKdoRecordset
210:					.Edit()
						.FieldValue("CurStatistics") = nStatisticsId
230:					.Update()
240:					.Close()
					End With
				End Using

			Catch ex As Exception
				' The error is logged with its number and then rethrown unchanged, so callers see
				' the original exception.
				kdolog.StringLog("BatchInserter.UpdateBatchStatistics: error (" & Str(Err.Number) & "), " & Err.Description)
				Throw
			End Try
		Finally
			If kdolog IsNot Nothing Then
				kdolog.Dispose()
			End If
		End Try
	End Sub

End Class
