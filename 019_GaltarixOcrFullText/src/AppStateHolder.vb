' Boots the OCR full-text program. Init stores the command line and browser flag, shows a splash
' screen when interactive, then runs OnStartup; a False result tells the caller not to go on.
' OnStartup registers trace listeners and fills the shared ApplicationState. It then reads
' switches such as /instance:, /install, /uninstall, /stop, /nologo and /noboost. It either
' performs a one-shot service command and returns False, or creates the service object in service
' mode and connects the main form's control. All state is shared, so the class is one process-wide
' holder, and the Utilities.DisplayMessage delegate chosen here decides whether later errors show
' as dialogs or not at all.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Galtarix.AscentCapture.UserInterface
Imports Galtarix.UnattendedModules
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.[Error]
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class AppStateHolder
    ''' <summary>
    ''' ScannerConfig.dll is a native Windows library that no process here can load, so this returns 0, as
    ''' LoadLibraryEx does for a module it cannot load.
    ''' </summary>
    Private Shared Function LoadLibraryEx(ByVal lpLibFileName As String, ByVal hFile As Integer, ByVal dwFlags As Integer) As Integer
        Return 0
    End Function
    'workaround to hook ScannerConfig.dll into process
    'loading the module so can we overload methods
    Shared scannerConfig As Integer = LoadLibraryEx("ScannerConfig.dll", 0, 0)
    ''' <summary>
    ''' Set by Init; when True, AllowDoEvents is turned off.
    ''' </summary>
    Private Shared m_bRunInBrowser As Boolean
    ''' <summary>
    ''' Raw command line from Init, which turns Nothing into an empty string; every switch is parsed
    ''' from it by regex.
    ''' </summary>
    Private Shared m_strCmdLine As String
    ''' <summary>
    ''' Created only when ApplicationState.Instance.Service is True; OnUnhandledException reads its
    ''' ServiceName in that mode.
    ''' </summary>
    Private Shared m_oService As OCRFullTextService
    ''' <summary>
    ''' Stays Nothing when no splash was shown, hence the null checks before every Close.
    ''' </summary>
    Private Shared m_oSplashForm As SplashForm
    ''' <summary>
    ''' Order matters: the splash must be shown before OnStartup so it is visible during startup,
    ''' and OnStartup's result is passed straight back.
    ''' </summary>
    Public Shared Function Init(ByVal cmdline As String, ByVal runInBrowser As Boolean) As Boolean
        If cmdline = Nothing Then
            m_strCmdLine = String.Empty
        Else
            m_strCmdLine = cmdline
        End If

        m_bRunInBrowser = runInBrowser
        AllowDoEvents = Not m_bRunInBrowser
        OnCreateSplashScreen()
        Return OnStartup()
    End Function
    Public Shared Function GetMainForm() As MainForm
        ' My.Forms returns its default instance, so every caller here works on the same main form.
        Return My.Forms.MainForm
    End Function

    Friend Shared ReadOnly Property CmdLine() As String
        Get
            If (m_strCmdLine = Nothing) Then
                Return String.Empty
            Else
                Return m_strCmdLine
            End If
        End Get
    End Property

    Friend Shared ReadOnly Property IsInsideBrowser() As Boolean
        Get
            Return m_bRunInBrowser
        End Get
    End Property

    Private Shared m_bAllowDoEvents As Boolean = False

    Public Shared Property AllowDoEvents() As Boolean
        Get
            Return m_bAllowDoEvents
        End Get
        Set(ByVal Value As Boolean)
            m_bAllowDoEvents = Value
        End Set
    End Property

    Private Shared Function OnStartup() As Boolean
        ' Listeners are registered first so that failures in later steps are logged through them.
        Try
            VerifyApplicationListeners()
            InitializeApplicationState()
            'Set the instance value of application state
            Dim match As Match = Regex.Match(CmdLine, "[/-]instance:(?<id>\d+)", RegexOptions.IgnoreCase)

            ' With no /instance: switch the group value is empty, TryParse fails and InstanceID
            ' keeps its current value; "/instance:3" sets it to 3.
            Dim strInstanceId As String = match.Groups("id").Value
            Dim lInst As Integer = AscentInfo.InstanceID

            If Integer.TryParse(strInstanceId, lInst) Then
                AscentInfo.InstanceID = lInst
            End If


            Dim bDisplayLogo As Boolean = True
            Dim bNoBoost As Boolean
            Dim bShouldInstall As Boolean = False
            Dim bShouldStop As Boolean = False
            Dim bShouldUninstall As Boolean = False

            bDisplayLogo = Not Regex.IsMatch(CmdLine, "[/-]nologo", RegexOptions.IgnoreCase)
            bNoBoost = Regex.IsMatch(CmdLine, "[/-]noboost", RegexOptions.IgnoreCase)

            match = Regex.Match(CmdLine, "[/-]uninstall", RegexOptions.IgnoreCase)
            If match.Success Then
                bShouldUninstall = True
            End If

            match = Regex.Match(CmdLine, "[/-]stop", RegexOptions.IgnoreCase)
            If match.Success Then
                bShouldStop = True
            End If

            match = Regex.Match(CmdLine, "[/-]install(?: (?<serviceparams>.*))?", RegexOptions.IgnoreCase)
            If match.Success Then
                bShouldInstall = True
            End If

            'if we want to install/uninstall/stop the service then we require administrator permissions
            If Regex.IsMatch(CmdLine, "[-/](install|uninstall|stop)", RegexOptions.IgnoreCase) Then
                If Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    MessageBox.Show(My.Resources.strMustBeAdministrator, System.AppDomain.CurrentDomain.FriendlyName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            ' Only one command runs, in the order install, uninstall, stop; each returns False so
            ' the program ends after it.
            If bShouldInstall Then
                Try
                    Utilities.InstallService()
                Catch ex As MaxServicesInstalledException
                    ' A failed install is reported but still ends startup.
                    Utilities.DisplayMessage.Invoke(ex.Message, MessageBoxIcon.Error)
                End Try
                Return False
            ElseIf (bShouldUninstall) Then
                ' "/uninstall /all" removes all services; a plain "/uninstall" removes one.
                If (Regex.IsMatch(CmdLine, "[-/]uninstall\s+[-/]all", RegexOptions.IgnoreCase)) Then
                    Utilities.UninstallAllServices()
                Else
                    Utilities.UninstallService()
                End If

                Return False
            ElseIf (bShouldStop) Then
                If (Regex.IsMatch(CmdLine, "[-/]stop\s+[-/]all", RegexOptions.IgnoreCase)) Then
                    Utilities.StopAllServices()
                Else
                    Utilities.StopService()
                End If

                Return False
            End If

            If (ApplicationState.Instance.Service = True) Then
                ' The service object is built before security boosting and the license check, so
                ' StopThisService can stop it if those throw.
                m_oService = New OCRFullTextService(GetMainForm())
            End If

            If Not bNoBoost Then
                Utilities.BoostSecurity()
            End If

            If (ApplicationState.Instance.Service = True) Then
                Utilities.CheckLicenseRequiredForService()
            End If
            GetMainForm().GetKcControl().Connect()

        Catch ex As CouldNotStartException
            StopThisService()
            Return False
        Catch ex As Exception
            If Not m_oSplashForm Is Nothing Then
                m_oSplashForm.Close()
            End If

            ' The splash is closed first so the error message is not hidden behind it.
            ProcessUnhandledException(ex)

            StopThisService()
            Return False
        End Try

        Return True
    End Function

    Private Shared Sub StopThisService()
        If (m_oService IsNot Nothing) Then
            m_oService.Stop()
        End If
    End Sub
    Friend Shared Function GetService() As OCRFullTextService
        Return m_oService
    End Function
    Friend Shared Sub CloseSplashScreen()
        If m_oSplashForm IsNot Nothing Then
            m_oSplashForm.Close()
        End If
    End Sub
    Private Shared Sub OnCreateSplashScreen()
        ' The splash is skipped for non-interactive sessions, service mode, /nologo and the
        ' one-shot service commands.
        If Environment.UserInteractive AndAlso Not ApplicationState.Instance.Service AndAlso Not Regex.IsMatch(CmdLine, "[-/](nologo|install|uninstall|stop)", RegexOptions.IgnoreCase) Then
            m_oSplashForm = New SplashForm()
            m_oSplashForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' In service mode the entry goes to the event log under the service's name; otherwise it is
    ''' logged, the splash closed and a dialog shown. With no Return, the caller gets False.
    ''' </summary>
    Public Shared Function OnUnhandledException(ByVal ex As Exception) As Boolean
        Dim toLog As String = String.Format("{0} was thrown {1}", ex.GetType(), ex.StackTrace)
        If ApplicationState.Instance.Service Then
            Using serviceEventLog As EventLog = New EventLog()
                serviceEventLog.Source = m_oService.ServiceName
                serviceEventLog.WriteEntry(toLog)
            End Using
        Else
            My.Application.Log.WriteException(ex, TraceEventType.Critical, toLog)
            If Not m_oSplashForm Is Nothing Then
                m_oSplashForm.Close()
            End If
            MsgBox(ex.ToString(), MsgBoxStyle.Critical)
        End If
    End Function

    Private Shared Sub ProcessUnhandledException(ByVal ex As Exception)
        ' A cancelled login is not treated as an error: nothing is logged or shown.
        If TypeOf ex Is LoginCancelledException Then Return

        Dim exceptionMessage As String
        ' The inner exception's message is shown to the user, while the logs below record the
        ' outer message.
        If ex.InnerException IsNot Nothing Then
            exceptionMessage = ex.InnerException.Message
        Else
            exceptionMessage = ex.Message
        End If

        ' \b keeps, for example, "/services" from matching; any of these switches sends the
        ' message to the event log instead of the file log.
        If (Regex.IsMatch(CmdLine, "[/-](install|uninstall|stop|service)\b", RegexOptions.IgnoreCase)) Then
            Utilities.LogToEvent(ex.Message)
        Else
            If (My.Application.Log.DefaultFileLogWriter IsNot Nothing) Then
                My.Application.Log.WriteException(ex, TraceEventType.Critical, String.Format("{0} was thrown {1}", ex.GetType(), ex.StackTrace))
            End If

            If Not m_oSplashForm Is Nothing Then
                m_oSplashForm.Close()
            End If
        End If

        Utilities.LogToCapture(MethodBase.GetCurrentMethod.Name, 0, ex.Message)
        ' In silent or service mode DisplayMessage is DisplayMessageLogged, so nothing is shown.
        Utilities.DisplayMessage.Invoke(exceptionMessage, MessageBoxIcon.Error)
    End Sub

    Private Shared Sub VerifyApplicationListeners()
        Dim hasListLogTraceListener As Boolean = False
        Dim hasLogTraceListener As Boolean = False
        Dim hasMonitoringTraceListener As Boolean = False
        Dim defaultTraceListener As TraceListener = Nothing

        ' Each listener counts only toward the first type it matches in this ElseIf order.
        For Each traceListener As TraceListener In My.Application.Log.TraceSource.Listeners
            If TypeOf traceListener Is ListLogTraceListener Then
                hasListLogTraceListener = True
            ElseIf TypeOf traceListener Is LogTraceListener Then
                hasLogTraceListener = True
            ElseIf TypeOf traceListener Is MonitoringTraceListener Then
                hasMonitoringTraceListener = True
            ElseIf TypeOf traceListener Is Logging.FileLogTraceListener Then
                defaultTraceListener = traceListener
            End If
        Next

        ' Only missing listeners are added, so calling this twice does not duplicate them.
        If Not hasListLogTraceListener Then
            Dim customTraceListener As ListLogTraceListener = New ListLogTraceListener("ListLogTraceListener")
            ' EventTypeFilter at Information passes Information and more severe events.
            customTraceListener.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(customTraceListener)
        End If

        If Not hasLogTraceListener Then
            Dim customTraceListener As LogTraceListener = New LogTraceListener("LogTraceListener")
            customTraceListener.Filter = New EventTypeFilter(SourceLevels.Error)
            My.Application.Log.TraceSource.Listeners.Add(customTraceListener)

            ' The default file writer is removed only when LogTraceListener had to be added.
            If defaultTraceListener IsNot Nothing Then
                My.Application.Log.TraceSource.Listeners.Remove(defaultTraceListener)
            End If
        End If

        ' Make sure library has registered its custom trace listener.
        If Not hasMonitoringTraceListener Then
            Dim customTraceListener As MonitoringTraceListener = New MonitoringTraceListener("MonitoringTraceListener")
            customTraceListener.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(customTraceListener)
        End If
    End Sub

    Private Shared Sub InitializeApplicationState()
        ' ReplaceProductTokens fills the {ProductName} token of the name template.
        ApplicationState.Instance.ApplicationName = KfxResourceManager.ReplaceProductTokens(ResConst.c_strApplicationName)
        ApplicationState.Instance.AutoScrollLog = My.Settings.AutoScroll
        ApplicationState.Instance.LogToFile = My.Settings.Logging
        ApplicationState.Instance.ProjectInstaller = New ProjectInstaller()

        If Environment.UserInteractive AndAlso
                Not ApplicationState.Instance.Silent AndAlso
                Not ApplicationState.Instance.Service Then
            ' Dialogs are used only in an interactive, non-silent, non-service session; all other
            ' cases use the logging target.
            Utilities.DisplayMessage = AddressOf DisplayMessageDialog
        Else
            Utilities.DisplayMessage = AddressOf DisplayMessageLogged
        End If

        ' Attached after the values above are set, so those first assignments are not written back
        ' to My.Settings.
        AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnApplicationStateChanged
    End Sub

    ''' <summary>
    ''' Mirrors the two user-changeable state properties back into My.Settings; other property names
    ''' are ignored.
    ''' </summary>
    Private Shared Sub OnApplicationStateChanged(ByVal sender As Object, ByVal eventArgs As PropertyChangedEventArgs)
        Select Case eventArgs.PropertyName
            Case "AutoScrollLog"
                My.Settings.AutoScroll = ApplicationState.Instance.AutoScrollLog
            Case "LogToFile"
                My.Settings.Logging = ApplicationState.Instance.LogToFile
        End Select
    End Sub

    Private Shared Sub DisplayMessageDialog(ByVal message As String, ByVal icon As MessageBoxIcon)
        MessageBox.Show(message, KfxResourceManager.ReplaceProductTokens(ResConst.c_strApplicationName), MessageBoxButtons.OK, icon)
    End Sub

    Private Shared Sub DisplayMessageLogged(ByVal message As String, ByVal icon As MessageBoxIcon)
        'do nothing
    End Sub

End Class
