' Holds the numeric message and status codes used for logging and turns a code into display text
' from the project resources. A code's text lives under the resource key "str" followed by its
' number. For example, absErrorInternal (4007) maps to str4007, which is also the fallback text
' when a lookup fails. GetString looks up a code and, when extra text is given, puts it in place
' of the first %s through StringReplacePercentS.
Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC.Error

Module ErrorCodes
	''' <summary>
	''' Zero is also the code LookupLogMessage treats as having no text, returning an empty string.
	''' </summary>
	Public Const absSuccess As Integer = 0

	Public Const absRSAProductName As Integer = 1

	''' <summary>
	''' Codes 100 to 114 are informational results. Each value needs a matching str resource, or
	''' lookups fall back to the internal-error text.
	''' </summary>
	Public Const absInfoBatchesSentOK As Integer = 100
	Public Const absInfoGetBatchesOK As Integer = 101
	Public Const absErrorNoBatchesToSend As Integer = 102
	Public Const absInfoGetClassesOK As Integer = 103
	Public Const absInfoGetPollingSettingsOK As Integer = 104
	Public Const absInfoUrlSet As Integer = 105
	Public Const absInfoGetModuleSettingsOK As Integer = 106
	Public Const absNoTrackingsToSend As Integer = 107
	Public Const absStatusStatisticsSentOK As Integer = 108
	Public Const absBatchSyncInProgress As Integer = 109
	Public Const absStatusStatisticsResentOK As Integer = 110
	Public Const absInfoBatchUploaded As Integer = 111
	Public Const absInfoBatchInserted As Integer = 112
	Public Const absInfoCentralSiteChanged As Integer = 113
	Public Const absInfoBatchDownloaded As Integer = 114
	''' <summary>
	''' The 1000 range continues the non-error messages; 1002 to 1005 and 1010 have no constant
	''' here.
	''' </summary>
	Public Const absSetupAboutToInstall As Integer = 1000
	Public Const absProductName As Integer = 1001
	Public Const absTransferSamplePages As Integer = 1006
	Public Const absTransferDictionaries As Integer = 1007
	Public Const absTransferScripts As Integer = 1008
	Public Const absBatchesInError As Integer = 1009
	Public Const absBatchNotStarted As Integer = 1011
	Public Const absBatchServerQueued As Integer = 1012
	Public Const absBatchDeletedDueToRecall As Integer = 1013
	Public Const absBatchLockedDueToRecall As Integer = 1014
	''' <summary>
	''' absWarningMin and absWarningMax bound the warning range of 2000 to 2999 and are limits
	''' rather than messages; the three warnings between them fall inside it.
	''' </summary>
	Public Const absWarningMin As Integer = 2000
	Public Const absWarningBatchTempNotDeleted As Integer = 2102
	Public Const absWarningAdminRunning As Integer = 2103
	Public Const absWarningUnviewableBatchClasses As Integer = 2104
	Public Const absWarningMax As Integer = 2999
	''' <summary>
	''' Named as the end of the success messages; the codes after it, up to the status block, are
	''' named as errors.
	''' </summary>
	Public Const absEndOfSuccessMessages As Integer = 3000
	Public Const absOSErrorNetworkUnAvail As Integer = 3100
	''' <summary>
	''' The 4000s cover settings, batch, server and URL failures; absErrorInvalidURL (4922) is the
	''' code the URL class raises and logs on bad input.
	''' </summary>
	Public Const absErrorGetSettingsBadKey As Integer = 4001
	Public Const absErrorSetSettingsBadKey As Integer = 4002
	Public Const absErrorSetSettingsBadValue As Integer = 4003
	Public Const absErrorInternal As Integer = 4007
	Public Const absErrorGeneralBuildNextBatch As Integer = 4900
	Public Const absErrorGeneralCheckStatusBatch As Integer = 4901
	Public Const absErrorDeleteClasses As Integer = 4903
	Public Const absErrorGeneralGetClasses As Integer = 4904
	Public Const absErrorGetClassesSemaphore As Integer = 4905
	Public Const absErrorBatchesInSystem As Integer = 4906
	Public Const absErrorFirstServer As Integer = 4907
	Public Const absErrorChangeServer As Integer = 4908
	Public Const absErrorContinue As Integer = 4909
	Public Const absErrorUrlSet As Integer = 4910
	Public Const absErrorServerNotSet As Integer = 4911
	Public Const absErrorPublishedClassesChanged As Integer = 4912
	Public Const absErrorSendingBatch As Integer = 4913
	Public Const absErrorLockingNewClasses As Integer = 4914
	Public Const absErrorFileLocked As Integer = 4915
	Public Const absErrorObsolete As Integer = 4916
	Public Const absErrorStatsSemaphore As Integer = 4917
	Public Const absErrorACIServerInstalled As Integer = 4918
	Public Const absErrorAlreadyCentralSite As Integer = 4919
	Public Const absErrorInsertingBatch As Integer = 4920
	Public Const absErrorUploadingBatch As Integer = 4921
	Public Const absErrorInvalidURL As Integer = 4922
	Public Const absErrorDownloadingBatch As Integer = 4923
	Public Const absErrorInsertingBatchTID As Integer = 4924
	Public Const absErrorUnknownTIDStatus As Integer = 4926
	Public Const absErrorServerURLChangedNotAllow As Integer = 4927
	Public Const absErrorStatsInsert As Integer = 4928
	Public Const absErrorReceivingBatches As Integer = 4929
	Public Const absErrorHTTPMethodNotAllowed As Integer = 4930
	Public Const absErrorConnectingToServer As Integer = 4931
	Public Const absErrorMissingEnterpriseUploadRedirect As Integer = 4932
	''' <summary>
	''' The 6000s cover site, dictionary, version and credential failures.
	''' </summary>
	Public Const absErrorNoSiteId As Integer = 6004
	Public Const absErrorChangingDictDir As Integer = 6006
	Public Const absErrorDocDefDescription As Integer = 6007
	Public Const absErrorFieldDefDescription As Integer = 6008
	Public Const absErrorServerChanged As Integer = 6009
	Public Const absErrorRestoringDictionaryBadPath As Integer = 6010
	Public Const absErrorCantFindDictionary As Integer = 6011
	Public Const absErrorRestoringDictionaryServerPathNotFound As Integer = 6012
	Public Const absErrorIncompatibleAscentVersion As Integer = 6013
	Public Const absErrorProcessMissing As Integer = 6014
	Public Const absErrorIncompatibleBatchCat As Integer = 6015
	Public Const absErrorWorkflowAgentMissing As Integer = 6016
	Public Const absErrorUnableToGetCredentials As Integer = 6020
	Public Const absErrorUnableToSaveCredentials As Integer = 6021
	''' <summary>
	''' The 7000s cover XML validation and parsing.
	''' </summary>
	Public Const absErrorXMLNotValid As Integer = 7000
	Public Const absErrorXMLUnknownTag As Integer = 7001
	Public Const absErrorXMLConfigFailed As Integer = 7002
	Public Const absErrorXMLParseFailed As Integer = 7003
	Public Const absErrorUnknown As Integer = 8008
	Public Const absStringError As Integer = 8009
	Public Const absErrorBatchIdInvalid As Integer = 11000
	Public Const absErrorUnattendedClient As Integer = 20000
	Public Const absMultipleNewPrimarySites As Integer = 21000
	''' <summary>
	''' Status messages form their own block starting at 30000.
	''' </summary>
	Public Const absStatusStartOfStatusMessages As Integer = 30000
	Public Const absStatusBuildingBatch As Integer = 30001
	Public Const absStatusSendingBatchToServer As Integer = 30002
	Public Const absStatusBatchSent As Integer = 30003
	Public Const absStatusSendingBatches As Integer = 30004
	Public Const absStatusSendBatchComplete As Integer = 30005
	Public Const absStatusGettingClasses As Integer = 30006
	Public Const absStatusGetClassesComplete As Integer = 30007
	Public Const absStatusGetFile As Integer = 30008
	Public Const absStatusGotFile As Integer = 30009
	Public Const absStringBatchID As Integer = 30010
	Public Const absStatusActionCatalogUpdate As Integer = 30011
	Public Const absStatusSendingStatisticsToServer As Integer = 30012
	Public Const absStatusExportingStatistic As Integer = 30013
	Public Const absStatusStationID As Integer = 30015
	Public Const absStatusUploadingBatchToServer As Integer = 30017
	Public Const absStatusInsertingBatchAtServer As Integer = 30018
	Public Const absStatusUploadedBatchToServer As Integer = 30019
	Public Const absStatusInsertedBatchAtServer As Integer = 30020
	Public Const absStatusUploadingToServer As Integer = 30021
	Public Const absStatusReplicatingBatchAtServer As Integer = 30022
	Public Const absStatusUploadedToServer As Integer = 30023
	Public Const absStatusInsertingAtServer As Integer = 30025
	Public Const absStatusReplicatingAtServer As Integer = 30026
	Public Const absStatusInsertedAtServer As Integer = 30027
	Public Const absStatusCheckingServerStatus As Integer = 30028
	Public Const absStatusGetBatches As Integer = 30029
	Public Const absStatusGetBatchesComplete As Integer = 30030
	Public Const absStatusBatchDownloaded As Integer = 30031
	Public Const absStatusCentralSiteName As Integer = 30032
	''' <summary>
	''' These four are typed Short, not Integer; 30033 to 30036 fit under the Short limit of 32767
	''' and widen implicitly wherever an Integer is expected.
	''' </summary>
	Public Const absStatusSendingScanProfiles As Short = 30033
	Public Const absStatusGettingScanProfiles As Short = 30034
	Public Const absStatusSendingDeploymentLogs As Short = 30035
	Public Const absStatusSendingVersionInfo As Short = 30036
	''' <summary>
	''' Licence codes sit just above the status block, at 31277 and 31278.
	''' </summary>
	Public Const absLicenceCheckResponseFailed As Integer = 31277
	Public Const absLicenceServerFailed As Integer = 31278

	''' <summary>
	''' nMsg is passed ByRef but never changed.
	''' </summary>
	Public Function LookupLogMessage(ByRef nMsg As Integer) As String
		Dim strMessageText As String = ""

		' Zero means no message, so neither the resource lookup nor the fallback logging happens.
		If nMsg = 0 Then
			LookupLogMessage = ""
			Exit Function
		End If

		Try
			' The key is "str" plus the number, so 30035 gives str30035. If ReplaceProductTokens
			' throws, the catch keeps the untokenized resource text assigned here.
			strMessageText = My.Resources.ResourceManager.GetString("str" & nMsg)
			strMessageText = KfxResourceManager.ReplaceProductTokens(strMessageText)
		Catch ex As Exception

		End Try

		' A missing resource leaves Nothing, which equals "" in VB string comparison, so the text
		' falls back to the internal-error message plus the code. Str puts a leading space before
		' a positive number, so code 1234 is appended as " - " followed by " 1234". The failure is
		' also written to the KDBLog.
		If strMessageText = "" Then
			strMessageText = My.Resources.str4007 & " - " & Str(nMsg)

			Using objLog As New KDBLog
				objLog.StringLog("LookupLogMessage: LoadResString failed " & Str(nMsg))
			End Using
		End If

		LookupLogMessage = strMessageText
	End Function

	Public Function GetString(ByVal nMsg As Integer, ByVal strExtra As String) As String
		Dim sText As String
		sText = LookupLogMessage(nMsg)
		' Without extra text the message is returned unchanged, so a message without %s only
		' reaches the error in StringReplacePercentS when extra text is supplied.
		If Len(strExtra) > 0 Then
			sText = StringReplacePercentS(sText, strExtra)
		End If
		GetString = sText
	End Function

	Public Function StringReplacePercentS(ByVal strMain As String, ByVal strPercentS As String) As String
		'This method will replace the first instance of '%s' in strMain with the value of strPercentS
		Dim lLoc As Integer
		Dim strNew As String

		strNew = strMain

		' InStr is 1-based, and only the first %s is replaced: "Sent %s to %s" with "5" gives
		' "Sent 5 to %s".
		lLoc = InStr(1, strMain, "%s")

		If lLoc > 0 Then
			' Left takes the lLoc - 1 characters before the marker, and Mid resumes two characters
			' after its start, just past %s.
			strNew = Left(strMain, lLoc - 1) & strPercentS & Mid(strMain, lLoc + Len("%s"))
		Else
			' Without a %s, run-time error 5 is raised to the caller instead of the text being
			' returned.
			Err.Raise(5, "ErrorCodes.StringReplacePercentS")
		End If

		StringReplacePercentS = strNew
	End Function

End Module
