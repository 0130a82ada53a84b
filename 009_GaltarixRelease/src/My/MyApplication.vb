' Hooks the Visual Basic application framework into AppStateHolder. Startup runs the base checks
' and then AppStateHolder.Init with the raw command line. Unhandled exceptions are logged through
' AppStateHolder before the base handler decides the outcome.
Imports Galtarix.UnattendedModules

Namespace My

    Partial Friend Class MyApplication

        Protected Shadows Property IsSingleInstance() As Boolean
            Get
                Return MyBase.IsSingleInstance
            End Get
            Set(ByVal value As Boolean)
                ' The assigned value is ignored; single-instance mode is on except when running as
                ' a service.
                MyBase.IsSingleInstance = Not ApplicationState.Instance.Service
            End Set
        End Property

        Protected Overrides Function OnStartup(ByVal eventArgs As ApplicationServices.StartupEventArgs) As Boolean
            If Not MyBase.OnStartup(eventArgs) Then
                Return False
            Else
                Return AppStateHolder.Init(Command(), False)
            End If
        End Function

        Protected Overrides Function OnUnhandledException(ByVal e As ApplicationServices.UnhandledExceptionEventArgs) As Boolean
            AppStateHolder.OnUnhandledException(e.Exception)
            Return MyBase.OnUnhandledException(e)
        End Function

    End Class

End Namespace
