' Connects the Visual Basic application model to AppStateHolder. Startup runs the base checks and
' then AppStateHolder.Init. Unhandled exceptions are reported through AppStateHolder before the
' base handling runs.
Imports Galtarix.UnattendedModules

Namespace My

    Partial Friend Class MyApplication

        Protected Shadows Property IsSingleInstance() As Boolean
            Get
                Return MyBase.IsSingleInstance
            End Get
            Set(ByVal value As Boolean)
                ' Several service instances may run side by side
                MyBase.IsSingleInstance = Not ApplicationState.Instance.Service
            End Set
        End Property

        Protected Overrides Function OnStartup(ByVal eventArgs As ApplicationServices.StartupEventArgs) As Boolean
            If Not MyBase.OnStartup(eventArgs) Then
                Return False
            Else
                ' Command() supplies the arguments as one string. False marks a normal run outside
                ' a browser.
                Return AppStateHolder.Init(Command(), False)
            End If
        End Function

        Protected Overrides Function OnUnhandledException(ByVal e As ApplicationServices.UnhandledExceptionEventArgs) As Boolean
            AppStateHolder.OnUnhandledException(e.Exception)
            Return MyBase.OnUnhandledException(e)
        End Function

    End Class

End Namespace
