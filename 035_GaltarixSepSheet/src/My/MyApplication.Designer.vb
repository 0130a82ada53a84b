Imports System.Text.RegularExpressions

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Galtarix.SepSheet.frmMain
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            If Not Regex.IsMatch(Command(), "[-/]nologo", RegexOptions.IgnoreCase) Then
                Dim splash As New Global.Galtarix.AscentCapture.UserInterface.SplashForm()
                splash.Show()
            End If
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            If TypeOf e.Exception Is Global.System.Drawing.Printing.InvalidPrinterException Then
                MsgBox(e.Exception.Message, MsgBoxStyle.Information, MainForm.Text)
                e.ExitApplication = False
            Else
                MsgBox(String.Format(My.Resources.strUnhandledException, e.Exception.Message), MsgBoxStyle.Critical, MainForm.Text)
                e.ExitApplication = True
            End If
        End Sub
    End Class
End Namespace
