Module ErrorCodes
    Public Const aciSTART_WARNINGS As Short = 2000
    Public Const aciSTART_ERRORS As Short = 3000
    Public Const absInfoGetBatchesOK As Integer = 100
    Public Const absInfoGetClassesOK As Integer = 101
    Public Const absInfoReceivedConfigOK As Integer = 102
    Public Const absInfoOperationSuccessful As Integer = 103
    Public Const absSiteIDString As Integer = 1001
    Public Const absRemoteSiteString As Integer = 1000
    Public Const absRemoteStationString As Integer = 1002
    Public Const absAscentVersionString As Integer = 1004
    Public Const absServerVersionString As Integer = 1006
    Public Const absStatsNoFormTypes As Integer = 1010
    Public Const absStatsLoosePages As Integer = 1011
    Public Const absWarnBatchNameChange As Integer = 2002
    Public Const absWarnGeneral As Integer = 2003
    Public Const absErrorRegistryFail As Short = 3001
    Public Const absErrorDatabaseAlreadyOpen As Integer = 3356
    Public Const absErrorMoveFile As Integer = 3357
    Public Const absErrorTempFileName As Integer = 3358
    Public Const absErrorClientServerVersionMismatch As Integer = 4000
    Public Const absErrorFixBatchName As Integer = 4001
    Public Const absErrorInternal As Integer = 4002
    Public Const absErrorUnknown As Integer = 4003
    Public Const absErrorLostDriveMap As Integer = 4004
    Public Const absErrorServer As Integer = 4005
    Public Const absErrorSvrInstallInProgress As Integer = 4006
    Public Const absErrorClientDbVersionNotSupported As Integer = 4007
    Public Const absErrorCaptureMismatch As Integer = 4008
    Public Const absErrorUploadMdbNotAllowed As Integer = 4009
    Public Const absErrorMissingPublishedBatchDef As Short = 4010
    Public Const absErrorGeneralUseBatches As Integer = 4900
    Public Const absErrorTIDInProgress As Integer = 5000
    Public Const absErrorServerVersion As Integer = 5003
    Public Const absErrorClientVersion As Integer = 5004
    Public Const absErrorInvalidTIDState As Integer = 5005
    Public Const absErrorDuplicateIndexField As Integer = 6000
    Public Const absErrorIncompatibleAscentVersion As Integer = 6013
    Public Const absErrorProcessMissing As Integer = 6014
    Public Const absErrorIncompatibleBatchCat As Integer = 6015
    Public Const absErrorWorkflowAgentMissing As Integer = 6016
    Public Const absErrorRestoringDictionaryBadPath As Integer = 6200
    Public Const absErrorAscentPath As Integer = 6201
    Public Const absErrorOpeningBatchCat As Integer = 6202
    Public Const absErrorUnknownDataFormat As Integer = 6500
    Public Const absErrorCreateBatchCatalogRecord As Integer = 6600
    Public Const absDEBUGTransferStatusFailed As Short = 7100
    Public Const absDEBUGGetBatchesFailed As Short = 7101
    Public Const absDEBUGCopySampleBatchFailed As Short = 7102
    Public Const absErrorReceiveFile As Integer = 8000
    Public Const absErrorAdminInUse As Short = 10000
    Public Const absTransServerCreateObject As Short = 21000
    Public Const absTransServerUpdateError As Short = 21002
    Public Const IDS_ERR_VOLUME_MISSING As Short = 22000
    Public Const absError As Integer = 30000

    Public Function LookupLogMessage(ByRef nMsg As Integer) As String
        Dim strErrMsg As String = ""
        Try
            strErrMsg = My.Resources.ResourceManager.GetString("str" & nMsg)
            If strErrMsg = "" Then
                strErrMsg = My.Resources.str4003 & " - " & Str(nMsg)
            Else
                strErrMsg = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(strErrMsg)
            End If
        Catch ex As Exception
        End Try
        Return strErrMsg
    End Function

    Public Function GetString(ByRef nMsg As Integer, ByRef strExtra As String) As String
        Try
            GetString = My.Resources.ResourceManager.GetString("str" & nMsg)
            Dim nFound As Integer
            nFound = InStr(1, GetString, "%s", CompareMethod.Binary)
            If nFound > 0 Then
                GetString = Left(GetString, nFound - 1) & strExtra & Mid$(GetString, nFound + 2)
            End If
            If (GetString = "") Then
                GetString = My.Resources.str4003 & " - " & Str(nMsg)
            Else
                'Replace product tokens with the product name
                GetString = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(GetString)
            End If
        Catch ex As Exception
            GetString = My.Resources.str4002 & " GetString( " & Str(nMsg) & "," & strExtra & ") - " & Str(Err.Number)
        End Try
    End Function

End Module
