' Holds process-wide startup state in shared fields and runs application startup. Init stores the
' command line and browser flag, may show a splash screen, then calls OnStartup. OnStartup ensures
' the logging trace listeners exist and loads saved settings into ApplicationState. It then either
' performs an install, uninstall or stop command and returns False, or creates the service
' wrapper, raises security and connects the main form's control. Failures pass through
' ProcessUnhandledException, which logs the error and shows it. Later changes to ApplicationState
' flow back to My.Settings through a PropertyChanged handler.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Logging
Imports ACUI = Galtarix.AscentCapture.UserInterface
Imports Galtarix.UnattendedModules
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Configuration

Public Class AppStateHolder


    ''' <summary>
    ''' Every member is Shared, so these fields hold one copy per process and are filled by Init.
    ''' </summary>
    Private Shared m_bRunInBrowser As Boolean
    Private Shared m_strCmdLine As String
    Private Shared m_oService As RecognitionServerService
    Private Shared m_oSplashForm As ACUI.SplashForm
    ''' <summary>
    ''' Stays False until Init runs, which sets it to True unless the application runs inside a
    ''' browser.
    ''' </summary>
    Private Shared m_bAllowDoEvents As Boolean = False

    ''' <summary>
    ''' Call this before the other members. A Nothing command line is stored as an empty string so
    ''' the regex checks never receive Nothing. It returns OnStartup's result: True only when the
    ''' application should keep running, and False after a one-shot command or a failure.
    ''' </summary>
    Public Shared Function Init(ByVal cmdline As String, ByVal runInBrowser As Boolean) As Boolean
        If (cmdline Is Nothing) Then
            m_strCmdLine = String.Empty
        Else
            m_strCmdLine = cmdline
        End If

        m_bRunInBrowser = runInBrowser

        ' Application cannot call DoEvents() from inside of browser.
        AllowDoEvents = Not m_bRunInBrowser

        OnCreateSplashScreen()

        Return OnStartup()
    End Function

    Public Shared Function GetMainForm() As MainForm
        Return My.Forms.MainForm
    End Function

    ''' <summary>
    ''' Returns an empty string rather than Nothing, even when read before Init.
    ''' </summary>
    Friend Shared ReadOnly Property CmdLine() As String
        Get
            If (m_strCmdLine Is Nothing) Then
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

    Public Shared Property AllowDoEvents() As Boolean
        Get
            Return m_bAllowDoEvents
        End Get
        Set(ByVal value As Boolean)
            m_bAllowDoEvents = value
        End Set
    End Property

#Region " Implementations of delegates and methods for handling unhandled application events "

    ' Application started
    Private Shared Function OnStartup() As Boolean

        Try
            ' Verify that application defined listeners are present in current configuration
            VerifyApplicationListeners()

            ' Initialize application state with saved values
            InitializeApplicationState()

            ' Check for instance value on the commandline
            Dim oInstanceMatch As Match = Regex.Match(CmdLine, "[/-]instance:(?<id>\d+)", RegexOptions.IgnoreCase)
            Dim strInstance As String = oInstanceMatch.Groups("id").Value
            Dim nInstanceID As Int32 = AscentInfo.InstanceID
            ' TryParse sets nInstanceID to 0 when it fails, so InstanceID is assigned only on
            ' success. For example, '/instance:3' or '-INSTANCE:3' gives id '3' and InstanceID 3.
            ' With no match the group value is empty and the existing InstanceID is kept.
            If Int32.TryParse(strInstance, nInstanceID) Then
                AscentInfo.InstanceID = nInstanceID
            End If

            Dim bIsInstallCommand As Boolean = False
            Dim bIsNoBoostCommand As Boolean = False
            Dim bIsUninstallCommand As Boolean = False
            Dim bIsStopCommand As Boolean = False
            bIsNoBoostCommand = Regex.IsMatch(CmdLine, "[/-]noboost", RegexOptions.IgnoreCase)
            Dim oMatch As Match
            oMatch = Regex.Match(CmdLine, "[/-]uninstall", RegexOptions.IgnoreCase)
            If oMatch.Success Then bIsUninstallCommand = True
            oMatch = Regex.Match(CmdLine, "[/-]stop", RegexOptions.IgnoreCase)
            If oMatch.Success Then bIsStopCommand = True
            ' '/uninstall' does not satisfy this pattern, because the character before 'install'
            ' there is 'n', not '/' or '-'.
            oMatch = Regex.Match(CmdLine, "[/-]install(?: (?<serviceparams>.*))?", RegexOptions.IgnoreCase)
            If oMatch.Success Then bIsInstallCommand = True

            ' Any of the three service-management switches requires the Administrators role.
            ' Without it, a warning is shown and startup ends before anything is changed.
            If (Regex.IsMatch(CmdLine, "[-/](install|uninstall|stop)", RegexOptions.IgnoreCase)) Then
                If Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    MessageBox.Show(My.Resources.strMustBeAdministrator, AppDomain.CurrentDomain.FriendlyName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            ' Install is checked first, then uninstall, then stop, so a command line with several
            ' of these switches performs only the first. Each branch returns False, so the process
            ' ends after the command instead of starting normally.
            If (bIsInstallCommand) Then
                Try
                    Utilities.InstallService()
                Catch ex As MaxServicesInstalledException
                    ' Hitting the service limit is reported through DisplayMessage, which may be a
                    ' silent no-op. Other exceptions reach the outer handlers.
                    Utilities.DisplayMessage.Invoke(ex.Message, MessageBoxIcon.Error)
                End Try
                Return False
            ElseIf (bIsUninstallCommand) Then
                ' '/uninstall /all', with whitespace between the switches, removes every service.
                ' '/uninstall' alone calls UninstallService instead.
                If (Regex.IsMatch(CmdLine, "[-/]uninstall\s+[-/]all", RegexOptions.IgnoreCase)) Then
                    Utilities.UninstallAllServices()
                Else
                    Utilities.UninstallService()
                End If
                Return False
            ElseIf (bIsStopCommand) Then
                If (Regex.IsMatch(CmdLine, "[-/]stop\s+[-/]all", RegexOptions.IgnoreCase)) Then
                    Utilities.StopAllServices()
                Else
                    Utilities.StopService()
                End If
                Return False
            End If

            ' m_oService is assigned only here, so any failure in the steps below is followed by
            ' StopThisService stopping this wrapper.
            If (ApplicationState.Instance.Service) Then
                m_oService = New RecognitionServerService(GetMainForm())
            End If

            If Not bIsNoBoostCommand Then
                Utilities.BoostSecurity()
            End If

            If (ApplicationState.Instance.Service) Then
                Utilities.CheckLicenseRequiredForService()
            End If

            ' Connecting is the last step. If it throws, the handlers below report the error, stop
            ' the service and return False.
            GetMainForm().GetKcControl().Connect()
        Catch ex As CouldNotStartException
            StopThisService()
            Return False
        Catch ex As Exception
            If (m_oSplashForm IsNot Nothing) Then
                m_oSplashForm.Close()
            End If
            ProcessUnhandledException(ex)
            StopThisService()
            Return False
        End Try

        Return True
    End Function

    Private Shared Sub StopThisService()
        ' Does nothing on a non-service run, because m_oService is set only when
        ' ApplicationState.Instance.Service is True.
        If (m_oService IsNot Nothing) Then
            m_oService.Stop()
        End If
    End Sub

    Private Shared Sub OnCreateSplashScreen()
        ' The splash screen appears only for an interactive, non-service run whose command line
        ' has none of nologo, install, uninstall or stop.
        If (Environment.UserInteractive AndAlso Not ApplicationState.Instance.Service AndAlso Not Regex.IsMatch(CmdLine, "[-/](nologo|install|uninstall|stop)", RegexOptions.IgnoreCase)) Then
            m_oSplashForm = New ACUI.SplashForm
            m_oSplashForm.Show()
        End If
    End Sub

    ' Unhandled Exception occurred
    Public Shared Function OnUnhandledException(ByVal ex As Exception) As Boolean
        ProcessUnhandledException(ex)
        ' Nothing converts to False for a Boolean return.
        Return Nothing
    End Function

    Public Shared Sub CloseSplashScreen()
        ' Does nothing when no splash screen was created.
        If Not (m_oSplashForm Is Nothing) Then m_oSplashForm.Close()
    End Sub

    Private Shared Sub ProcessUnhandledException(ByVal ex As Exception)
        ' LoginCancelledException produces no log entry and no message. For other exceptions, the
        ' displayed text is the inner exception's message when one exists.
        If TypeOf ex Is LoginCancelledException Then
            Return
        End If

        Dim errorMessage As String
        If (ex.InnerException IsNot Nothing) Then
            errorMessage = ex.InnerException.Message
        Else
            errorMessage = ex.Message
        End If

        ' With a service-management or service switch, only the event log is written and the
        ' splash screen is left open. The \b means '/services' or '/installer' does not match.
        If Regex.IsMatch(CmdLine, "[/-](install|uninstall|stop|service)\b", RegexOptions.IgnoreCase) Then
            Utilities.LogToEvent(ex.Message)
        Else
            If (My.Application.Log.DefaultFileLogWriter IsNot Nothing) Then
                ' Exceptions from Constructors get missed or logged with pretty much no information
                ' from the other logging methods.  If it is set as Critical, PleaseWait shows the error message
                ' but this should not stop the program from running
                My.Application.Log.WriteException(ex, TraceEventType.Critical, String.Format("{0} was thrown {1}", ex.GetType(), ex.StackTrace))
            End If

            If (m_oSplashForm IsNot Nothing) Then
                ' Hide splash screen so that it does not cover the message
                m_oSplashForm.Close()
            End If
        End If

        ' Every path that gets this far writes to the capture log under this method's name. It
        ' also passes the message to DisplayMessage, which shows nothing on silent or service
        ' runs.
        Utilities.LogToCapture(System.Reflection.MethodInfo.GetCurrentMethod.Name, 0, ex.Message)
        Utilities.DisplayMessage.Invoke(errorMessage, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Ensures the trace source has a list, a log and a monitoring listener, adding any that is
    ''' missing. Added list and monitoring listeners pass Information and above, and an added log
    ''' listener passes Error and above. When the log listener is added, the last
    ''' FileLogTraceListener seen in the loop is also removed.
    ''' </summary>
    Private Shared Sub VerifyApplicationListeners()
        Dim bListListenerFound As Boolean = False
        Dim bLogListenerFound As Boolean = False
        Dim bMonListenerFound As Boolean = False
        Dim oOtherLoggingListener As TraceListener = Nothing

        For Each oListener As TraceListener In My.Application.Log.TraceSource.Listeners
            If (TypeOf oListener Is ListLogTraceListener) Then
                bListListenerFound = True
            ElseIf (TypeOf oListener Is LogTraceListener) Then
                bLogListenerFound = True
            ElseIf (TypeOf oListener Is MonitoringTraceListener) Then
                bMonListenerFound = True
            ElseIf (TypeOf oListener Is FileLogTraceListener) Then
                oOtherLoggingListener = oListener
            End If
        Next

        If (Not bListListenerFound) Then
            Dim oListListener As ListLogTraceListener = New ListLogTraceListener(NameOf(ListLogTraceListener))
            oListListener.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(oListListener)
        End If

        If (Not bLogListenerFound) Then
            Dim oLogListener As LogTraceListener = New LogTraceListener(NameOf(LogTraceListener))
            oLogListener.Filter = New EventTypeFilter(SourceLevels.Error)
            My.Application.Log.TraceSource.Listeners.Add(oLogListener)
            If (oOtherLoggingListener IsNot Nothing) Then
                My.Application.Log.TraceSource.Listeners.Remove(oOtherLoggingListener)
            End If
        End If

        If (Not bMonListenerFound) Then
            Dim oMonListener As MonitoringTraceListener = New MonitoringTraceListener(NameOf(MonitoringTraceListener))
            oMonListener.Filter = New EventTypeFilter(SourceLevels.Information)
            My.Application.Log.TraceSource.Listeners.Add(oMonListener)
        End If

    End Sub

    ''' <summary>
    ''' Saved values are copied in before the PropertyChanged handler is attached, so these
    ''' assignments do not reach OnApplicationStateChanged.
    ''' </summary>
    Private Shared Sub InitializeApplicationState()

        ApplicationState.Instance.ApplicationName = KfxResourceManager.ReplaceProductTokens("{ProductName} Recognition Server")
        ApplicationState.Instance.AutoScrollLog = My.Settings.AutoScroll
        ApplicationState.Instance.LogToFile = My.Settings.Logging
        ApplicationState.Instance.ProjectInstaller = New ProjectInstaller()

        ' Messages appear in a modal box only for an interactive run that is neither silent nor a
        ' service. Otherwise an empty lambda drops them.
        If (Environment.UserInteractive AndAlso Not ApplicationState.Instance.Silent AndAlso Not ApplicationState.Instance.Service) Then
            ' Call from Utilities should display modal messagebox
            Utilities.DisplayMessage = Sub(message As String, icon As MessageBoxIcon) MessageBox.Show(message, KfxResourceManager.ReplaceProductTokens("{ProductName} Recognition Server"), MessageBoxButtons.OK, icon)
        Else
            ' Messages should be logged silently
            Utilities.DisplayMessage = Sub(message As String, icon As MessageBoxIcon)
                                       End Sub
        End If

        AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnApplicationStateChanged

    End Sub

    Private Shared Sub OnApplicationStateChanged(ByVal sender As Object, ByVal eventArgs As PropertyChangedEventArgs)
        ' Only AutoScrollLog and LogToFile are written back to My.Settings. Changes to any other
        ' property are ignored.
        Select Case eventArgs.PropertyName
            Case NameOf(ApplicationState.AutoScrollLog)
                My.Settings.AutoScroll = ApplicationState.Instance.AutoScrollLog
            Case NameOf(ApplicationState.LogToFile)
                My.Settings.Logging = ApplicationState.Instance.LogToFile
        End Select
    End Sub

#End Region

End Class
