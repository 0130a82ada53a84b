' Holds the shared startup state of the export application and runs its startup sequence. Init
' stores the command line and shows a splash screen, then OnStartup adds any missing trace
' listeners and loads settings into ApplicationState. It then applies the /instance switch, and
' for the install, uninstall and stop switches it does that task and returns False. Otherwise it
' creates the ReleaseService when running as a service, raises security and connects the main
' form's control. Failures go through ProcessUnhandledException, which logs them and reports them
' through Utilities.DisplayMessage. Changes to two ApplicationState properties are written back to
' My.Settings.
Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Logging
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.AscentCapture.UserInterface
Imports Galtarix.UnattendedModules

''' ------------------------------------------------------------------------
''' <summary>
'''   The Application State holder.
'''   This application-wide state object is global and holds critical global state.
'''   So it is implemented in a separate class to declare it only once and
'''   maintain proper type checking between its member objects.
''' </summary>
''' ------------------------------------------------------------------------
Public Class AppStateHolder
    ''' <summary>
    ''' Becomes the inverse of the browser flag once Init runs, and stays False until then.
    ''' </summary>
    Private Shared m_bAllowDoEvents As Boolean = False
    Private Shared m_bRunInBrowser As Boolean
    Private Shared m_strCmdLine As String
    Private Shared m_oService As ReleaseService
    ''' <summary>
    ''' Set only when OnCreateSplashScreen shows the splash, so it stays Nothing in service runs,
    ''' non-interactive runs and runs where a switch suppresses the splash; hence the Nothing check
    ''' before each Close.
    ''' </summary>
    Private Shared m_oSplashForm As SplashForm
    ''' <summary>
    ''' ScannerConfig.dll is a native Windows library that no process here can load, so this returns 0, as
    ''' LoadLibraryEx does for a module it cannot load.
    ''' </summary>
    Private Shared Function LoadLibraryEx(ByVal lpLibFileName As String, ByVal hFile As Integer, ByVal dwFlags As Integer) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Initialized once, when the class is first accessed, ahead of Init.
    ''' </summary>
    Private Shared scannerConfig As Integer = LoadLibraryEx("ScannerConfig.dll", 0, 0)

    ''' <summary>
    ''' Called from MyApplication.OnStartup. A Nothing command line is stored as an empty string.
    ''' The splash is created before the startup work so it is visible while that work runs, and the
    ''' result of OnStartup is returned; False tells the caller to stop the application.
    ''' </summary>
    Public Shared Function Init(ByVal cmdline As String, ByVal runInBrowser As Boolean) As Boolean
        If cmdline Is Nothing Then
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
        Return My.Forms.MainForm
    End Function

#Region "Global Access Methods"

    ''' <summary>
    ''' Falls back to an empty string if Init has not stored one yet, so the Regex calls never
    ''' receive Nothing, which they reject with ArgumentNullException.
    ''' </summary>
    Friend Shared ReadOnly Property CmdLine() As String
        Get
            If m_strCmdLine Is Nothing Then
                Return String.Empty
            Else
                Return m_strCmdLine
            End If
        End Get
    End Property

    Friend Shared ReadOnly Property IsInsideBrowser() As Boolean
        Get
            Return m_BRunInBrowser
        End Get
    End Property

#End Region

#Region "Application State"
    Public Shared Property AllowDoEvents() As Boolean
        Get
            Return m_bAllowDoEvents
        End Get
        Set(ByVal Value As Boolean)
            m_bAllowDoEvents = Value
        End Set
    End Property
#End Region

#Region "Private Events"

    ''' <summary>
    ''' Returns True only when startup should continue. Listener setup and
    ''' InitializeApplicationState run first because later steps and the exception handlers report
    ''' through Utilities.DisplayMessage, which InitializeApplicationState assigns. Each maintenance
    ''' switch does its work and returns False, so no main window opens.
    ''' </summary>
    Private Shared Function OnStartup() As Boolean
        Try
            VerifyApplicationListeners()

            InitializeApplicationState()

            ' With "/instance:3" InstanceID becomes 3. Without the switch it keeps its value.
            Dim m As Match = Regex.Match(CmdLine, "[/-]instance:(?<id>\d+)", RegexOptions.IgnoreCase)
            ' Override the AscentInfo.InstanceID value?
            Dim lInst As Integer
            If Integer.TryParse(m.Groups("id").Value, lInst) Then
                AscentInfo.InstanceID = lInst
            End If

            Dim serviceInstanceID As String = String.Empty
            Dim noBoostSpecified As Boolean = False
            Dim installServiceRequested As Boolean = False
            Dim uninstallServiceRequested As Boolean = False

            noBoostSpecified = Regex.IsMatch(CmdLine, "[/-]noboost", RegexOptions.IgnoreCase)

            m = Regex.Match(CmdLine, "[/-]uninstall", RegexOptions.IgnoreCase)
            If m.Success Then
                uninstallServiceRequested = True
            End If

            ' For example, "/uninstall" does not match here, because the character before
            ' "install" is "n", not a slash or dash. "/install a b" matches and captures "a b" in
            ' serviceparams.
            m = Regex.Match(CmdLine, "[/-]install(?: (?<serviceparams>.*))?", RegexOptions.IgnoreCase)
            If m.Success Then
                installServiceRequested = True
            End If

            ' To install or uninstall the service, we must be an administrator
            If Regex.IsMatch(CmdLine, "[-/](install|uninstall|stop)", RegexOptions.IgnoreCase) Then
                If Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    MessageBox.Show(My.Resources.strMustBeAdministrator, _
                        AppDomain.CurrentDomain.FriendlyName, _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            ' Install is checked first, so a command line with both /install and /uninstall only
            ' installs. A MaxServicesInstalledException is reported, and any other exception falls
            ' through to the outer handlers; either way, startup ends.
            If installServiceRequested Then
                Try
                    Utilities.InstallService()
                Catch exMaxServices As MaxServicesInstalledException
                    Utilities.DisplayMessage.Invoke(exMaxServices.Message, MessageBoxIcon.Error)
                End Try
                Return False
            End If

            If uninstallServiceRequested Then
                ' "/uninstall /all" or "-uninstall   -all" removes every service, while a plain
                ' "/uninstall" removes only this one.
                If Regex.IsMatch(CmdLine, "[-/]uninstall\s+[-/]all", RegexOptions.IgnoreCase) Then
                    Utilities.UninstallAllServices()
                Else
                    Utilities.UninstallService()
                End If
                Return False
            ElseIf Regex.IsMatch(CmdLine, "[-/]stop\s+[-/]all\b", RegexOptions.IgnoreCase) Then
                Utilities.StopAllServices()
                Return False
            Else
                If Regex.IsMatch(CmdLine, "[-/]stop\b", RegexOptions.IgnoreCase) Then
                    Utilities.StopService()
                    Return False
                End If
            End If

            ' If we are running as a service, setup the service
            If ApplicationState.Instance.Service Then
                ' The service object is created before BoostSecurity, the license check and
                ' Connect, so a failure in any of those can still stop the service through
                ' StopThisService.
                m_oService = New ReleaseService(GetMainForm())
            End If

            If noBoostSpecified = False Then
                Utilities.BoostSecurity()
            End If

            If ApplicationState.Instance.Service Then
                Utilities.CheckLicenseRequiredForService()
            End If

            ' My.Forms.MainForm creates the default form instance on first access.
            GetMainForm.GetKcControl.Connect()

        Catch ex As CouldNotStartException
            ' A CouldNotStartException is neither logged nor shown; only the service is stopped.
            StopThisService()
            Return False
        Catch ex As Exception
            If m_oSplashForm IsNot Nothing Then
                m_oSplashForm.Close()
            End If
            ProcessUnhandledException(ex)
            StopThisService()
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Does nothing outside service mode, or when the failure came before the service object was
    ''' created.
    ''' </summary>
    Private Shared Sub StopThisService()
        If Not m_oService Is Nothing Then
            m_oService.Stop()
        End If
    End Sub

    Friend Function GetService() As ReleaseService
        Return m_oService
    End Function

    Friend Shared Sub CloseSplashScreen()
        If Not m_oSplashForm Is Nothing Then
            m_oSplashForm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the splash only for an interactive, non-service run with none of the listed switches.
    ''' The pattern has no word boundary, so "/nologox" or "-stopall" also suppress it.
    ''' </summary>
    Private Shared Sub OnCreateSplashScreen()
        If Environment.UserInteractive = True Then
            If Not ApplicationState.Instance.Service Then
                ' check for switch show splash
                If Not Regex.IsMatch(CmdLine, "[-/](nologo|install|uninstall|stop)", RegexOptions.IgnoreCase) Then
                    m_oSplashForm = New SplashForm
                    m_oSplashForm.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called from MyApplication.OnUnhandledException. In service mode the text goes to the Windows
    ''' event log, with the service's name as the source. Otherwise it is written to the application
    ''' log as Critical, the splash is closed and the full exception is shown in a message box. No
    ''' Return is reached, so the result is the default, False.
    ''' </summary>
    Public Shared Function OnUnhandledException(ByVal ex As Exception) As Boolean
        Dim exceptionText As String = String.Format("{0} was thrown {1}", ex.GetType, ex.StackTrace)
        If ApplicationState.Instance.Service Then
            Using log As New EventLog()
                log.Source = m_oService.ServiceName
                log.WriteEntry(exceptionText)
            End Using
        Else
            My.Application.Log.WriteException(ex, TraceEventType.Critical, exceptionText)
            If m_oSplashForm IsNot Nothing Then
                m_oSplashForm.Close()
            End If
            MsgBox(ex.ToString(), MsgBoxStyle.Critical)
        End If
    End Function

    ''' <summary>
    ''' Handles startup failures caught in OnStartup. A LoginCancelledException ends here with
    ''' nothing logged or shown. The message shown prefers the inner exception's, so a wrapped error
    ''' displays its cause.
    ''' </summary>
    Private Shared Sub ProcessUnhandledException(ByVal ex As Exception)
        If TypeOf ex Is LoginCancelledException Then
            Return
        End If

        Dim errorDescription As String
        If Not ex.InnerException Is Nothing Then
            errorDescription = ex.InnerException.Message
        Else
            errorDescription = ex.Message
        End If

        ' With a maintenance switch or /service, the message goes to the event log; otherwise it
        ' goes to the application file log and the splash is closed.
        If Regex.IsMatch(CmdLine, "[/-](install|uninstall|stop|service)\b", RegexOptions.IgnoreCase) Then
            Utilities.LogToEvent(ex.Message)
        Else
            If Not My.Application.Log.DefaultFileLogWriter Is Nothing Then
                My.Application.Log.WriteException(ex, TraceEventType.Critical, String.Format("{0} was thrown {1}", ex.GetType, ex.StackTrace))
            End If

            If Not m_oSplashForm Is Nothing Then
                m_oSplashForm.Close()
            End If
        End If

        ' This runs for every exception that gets past the login check. GetCurrentMethod yields
        ' this method's own name, "ProcessUnhandledException". The display call does nothing when
        ' InitializeApplicationState installed the silent delegate.
        Utilities.LogToCapture(System.Reflection.MethodInfo.GetCurrentMethod().Name, 0, ex.Message)
        Utilities.DisplayMessage.Invoke(errorDescription, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Adds each of the three application listeners only if no listener of its type is already
    ''' registered, so repeated calls do not duplicate them.
    ''' </summary>
    Private Shared Sub VerifyApplicationListeners()
        Dim foundListLogTraceListener As Boolean = False
        Dim foundLogTraceListener As Boolean = False
        Dim foundMonitoringTraceListener As Boolean = False
        Dim defaultFileLogTraceListener As TraceListener = Nothing

        ' Find the Listeners
        For Each li As TraceListener In My.Application.Log.TraceSource.Listeners
            ' Because of the ElseIf chain, a listener that matches more than one of these types
            ' counts only for the first type it matches.
            If TypeOf li Is ListLogTraceListener Then
                foundListLogTraceListener = True
            ElseIf TypeOf li Is LogTraceListener Then
                foundLogTraceListener = True
            ElseIf TypeOf li Is MonitoringTraceListener Then
                foundMonitoringTraceListener = True
            ElseIf TypeOf li Is FileLogTraceListener Then
                ' This Listener is always present, but we remove it if we are using the LogTraceListener
                defaultFileLogTraceListener = li
            End If
        Next

        ' Add application specific Listeners
        If Not foundListLogTraceListener Then
            Dim li As New ListLogTraceListener("ListLogTraceListener")
            ' The Information filter passes Information, Warning, Error and Critical events; the
            ' Error filter below passes only Error and Critical.
            li.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(li)
        End If

        If Not foundLogTraceListener Then
            Dim li As New LogTraceListener("LogTraceListener")
            li.Filter = New EventTypeFilter(SourceLevels.Error)
            My.Application.Log.TraceSource.Listeners.Add(li)
            ' The default file listener is removed only when a LogTraceListener is newly added
            ' here; if one was already registered, the file listener stays.
            If Not defaultFileLogTraceListener Is Nothing Then
                My.Application.Log.TraceSource.Listeners.Remove(defaultFileLogTraceListener)
            End If
        End If

        If Not foundMonitoringTraceListener Then
            Dim li As New MonitoringTraceListener("MonitoringTraceListener")
            li.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(li)
        End If
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Copies saved settings into ApplicationState and chooses how messages are shown. An
    ''' interactive, non-silent, non-service run gets a MessageBox titled with the product name; any
    ''' other run gets a delegate that discards messages. The PropertyChanged handler is added on
    ''' every call, so calling this twice would write settings back twice per change.
    ''' </summary>
    Private Shared Sub InitializeApplicationState()
        ApplicationState.Instance.ApplicationName = [Error].KfxResourceManager.ReplaceProductTokens("{ProductName} Export")
        ApplicationState.Instance.AutoScrollLog = My.Settings.AutoScroll
        ApplicationState.Instance.LogToFile = My.Settings.Logging
        ApplicationState.Instance.ProjectInstaller = New ProjectInstaller()

        If Environment.UserInteractive AndAlso Not ApplicationState.Instance.Silent AndAlso
           Not ApplicationState.Instance.Service Then
            Utilities.DisplayMessage = New DisplayMessageDelegate(
                Sub(ByVal message As String, ByVal icon As MessageBoxIcon)
                    MessageBox.Show(message, [Error].KfxResourceManager.ReplaceProductTokens("{ProductName} Export"),
                    MessageBoxButtons.OK, icon)
                End Sub)
        Else
            Utilities.DisplayMessage = New DisplayMessageDelegate(
                Sub(ByVal message As String, ByVal icon As MessageBoxIcon)
                End Sub)
        End If

        AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnApplicationStateChanged
    End Sub

    ''' <summary>
    ''' Writes the two user-changeable log options back to My.Settings; any other property name is
    ''' ignored.
    ''' </summary>
    Private Shared Sub OnApplicationStateChanged(ByVal sender As Object, ByVal eventArgs As PropertyChangedEventArgs)
        Select Case eventArgs.PropertyName
            Case "AutoScrollLog"
                My.Settings.AutoScroll = ApplicationState.Instance.AutoScrollLog
            Case "LogToFile"
                My.Settings.Logging = ApplicationState.Instance.LogToFile
        End Select
    End Sub

#End Region

End Class
