''' <summary>
''' Sends error reports to the capture log, stamped with this assembly's name and file version. Each
''' `Handle*` routine first shows the message in a box titled with the current process's main
''' window, and only after that writes the log entry.
''' </summary>
Friend Module SharedMethods

    Public Const conDuplicateKey As Integer = -2147218482

    Public Sub LogErrorMessage(ByVal nErrNum As Integer, ByVal sErrSrc As String, ByVal sErrMsg As String)
        'Message handling should be a logging function
        Dim sAssemblyVersion As String
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Minor and build are zero-padded, so file version 10.2.35 is logged as "10.02.0035".
        sAssemblyVersion = String.Format("{0}.{1:D2}.{2:D4}", fvi.FileMajorPart, fvi.FileMinorPart, fvi.FileBuildPart)

        ' log error message properly without showing message dialog to user.
        Dim oCaptureLog As New Galtarix.RENLETEC.Log.CaptureLog()

        oCaptureLog.SetAppInfo(My.Application.Info.AssemblyName, sAssemblyVersion)
        ' Every entry uses checkpoint level and the utilities component, with the two numeric
        ' fields after the error number set to 0.
        oCaptureLog.LogError(sErrSrc, Galtarix.RENLETEC.Log.CaptureLog.LogLevel.LOG_CHECKPOINT, Galtarix.RENLETEC.Log.CaptureLog.ComponentType.KF_UTILITIES, _
                             nErrNum, 0, 0, sErrMsg, String.Empty, String.Empty)
    End Sub

    Public Sub HandleCOMError(ByVal err As System.Runtime.InteropServices.COMException)
        DisplayMessage(err.Message)
        LogErrorMessage(err.ErrorCode, err.Source, err.Message)
    End Sub

    Public Sub HandleRecordNotFoundError(ByVal strMessage As String, ByVal err As Galtarix.PrivateProfileData.RecordNotFoundException)
        DisplayMessage(strMessage)
        ' A record-not-found error has no code of its own, so 0 is logged; only `HandleCOMError`
        ' passes a real error code.
        LogErrorMessage(0, err.Source, strMessage)
    End Sub

    Public Sub HandleKfxException(ByVal err As Galtarix.RENLETEC.Error.KfxException)
        DisplayMessage(err.Message)
        LogErrorMessage(0, err.Source, err.Message)
    End Sub

    Private Sub DisplayMessage(ByVal strMessage As String)
        Dim strCaption As String
        ' The title is empty when the process has no main window.
        strCaption = System.Diagnostics.Process.GetCurrentProcess.MainWindowTitle
        MsgBox(strMessage, MsgBoxStyle.Exclamation, strCaption)
    End Sub

End Module
