Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = true
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Shadows Property IsSingleInstance As Boolean
            Get
                Return MyBase.IsSingleInstance
            End Get
            Set(value As Boolean)
                MyBase.IsSingleInstance = Not Global.Galtarix.UnattendedModules.ApplicationState.Instance.Service
            End Set
        End Property

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Galtarix.OcrFullText.MainForm
        End Sub

        Protected Overrides Function OnStartup(eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            If Not MyBase.OnStartup(eventArgs) Then
                Return False
            End If
            Return Global.Galtarix.OcrFullText.AppStateHolder.Init(Command(), False)
        End Function

        Protected Overrides Function OnUnhandledException(e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) As Boolean
            Global.Galtarix.OcrFullText.AppStateHolder.OnUnhandledException(e.Exception)

            Return MyBase.OnUnhandledException(e)
        End Function
    End Class

End Namespace
