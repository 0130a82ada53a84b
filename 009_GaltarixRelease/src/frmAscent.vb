' Hosts the export worker's main window, which connects to the capture server, processes batches
' and shows status and log output. Connect must run first: it logs in, creates the CImp processor
' and, when no batch number is on the command line, subscribes to batch-available notifications.
' Start then processes either that one batch or every available batch, and StartRun/StopRun keep
' the shared bStarted flag in step. RequestCancel sets the one-way m_bCloseRequested flag, which
' stops further batches and leads to the Close event once work ends.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Galtarix.UnattendedModules
Imports Galtarix.AscentCapture.BatchNotification
Imports Galtarix.LimitedResources
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Forms
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.AscentCapture.UserInterface

Imports Galtarix.Release.My.Resources.Resources

Partial Public Class frmAscent

#Region "Declarations"
    Public Delegate Sub CloseEventHandler()
    ''' <summary>
    ''' Raised when the host should close this window; Shutdown raises it from a thread-pool thread,
    ''' so handlers may run off the UI thread.
    ''' </summary>
    Public Event Close As CloseEventHandler

    Public m_oUserLogin As UserLogin
    ''' <summary>
    ''' Read once in Connect from Utilities.ExtractWaitInterval and passed to the batch notifier as
    ''' its polling interval.
    ''' </summary>
    Dim m_lPollInterval As Integer

    Private m_oSession As AscentSession
    ''' <summary>
    ''' True only between StartRun and StopRun; it makes OnClosing defer closing and makes the
    ''' batch-available handler ignore events during a run.
    ''' </summary>
    Private bStarted As Boolean
    Private m_oImp As CImp
    ''' <summary>
    ''' Set by RequestCancel and never cleared here, so once set, no new batch starts and the
    ''' request cannot repeat.
    ''' </summary>
    Private m_bCloseRequested As Boolean
    Private WithEvents m_oBatchNotifier As BatchNotifier
    ''' <summary>
    ''' Message number computed from a fixed name by RegisterWindowMessage, so every process using
    ''' that name gets the same number for theme-change broadcasts.
    ''' </summary>
    Private WM_THEME_CHANGED As Integer
#End Region

    Public Sub New()
        ' Set before InitializeComponent so the controls are built after the thread's UI language
        ' is set.
        AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread)

        InitializeComponent()

        KfxFormResourceManager.ReplaceProductTokens(mainMenu)
        ' Inside a browser host, the window cannot be resized from the grip or exited from the
        ' menu.
        statusStrip.SizingGrip = Not AppStateHolder.IsInsideBrowser
        mnuExit.Enabled = Not AppStateHolder.IsInsideBrowser


        statusLabel.DataBindings.Add("Text", ApplicationState.Instance, "Status")
        ApplicationStateBindingSource.DataSource = ApplicationState.Instance
        ApplicationState.Instance.LogListBox = listLog
        ' Each property change on the shared state may pump the message queue, so the status text
        ' can repaint while batch work holds the UI thread.
        AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnStatusChanged
        mnuAutoScroll.Checked = ApplicationState.Instance.AutoScrollLog
        mnuLogging.Checked = ApplicationState.Instance.LogToFile

        ' The label's visibility is bound to the page total, and
        ' Utilities.OfLabelParseEventHandler handles the Parse conversion; the document label
        ' below follows the same pattern.
        Dim olbBinding As New Binding("Visible", ApplicationState.Instance, "PageTotal")
        AddHandler olbBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
        pageOfLabel.DataBindings.Add(olbBinding)

        Dim dlbBinding As New Binding("Visible", ApplicationState.Instance, "DocumentTotal")
        AddHandler dlbBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
        documentOfLabel.DataBindings.Add(dlbBinding)

        WM_THEME_CHANGED = RegisterWindowMessage("GaltarixCapture.ThemeChanged")
        Dim nThemeID As Integer = ThemeInfo.GetThemeID
        mainMenu.Renderer = New CustomToolStripRender

        ' Applies the current theme once at start; WndProc reapplies it when the theme-change
        ' message arrives.
        ChangeTheme(nThemeID)
    End Sub

#Region "Theme Functions"
    Private Sub ChangeTheme(ByVal nThemeID As Integer)
        ' Theme colors come as OLE color values and are converted to .NET colors; the text boxes
        ' reuse the form background so they blend with it.
        Dim oMenuColor As Color = ColorTranslator.FromOle(ThemeInfo.GetMenuBackground(nThemeID))
        Dim oColor As Color = ColorTranslator.FromOle(ThemeInfo.GetFormBackground(nThemeID))
        Dim oStatusBarColor As Color = ColorTranslator.FromOle(ThemeInfo.GetStatusBarBackground(nThemeID))

        BackColor = oColor 'Change the form's backColor
        statusStrip.BackColor = oStatusBarColor
        statusStrip.Renderer = New CustomStatusStripRenderer()
        txtBatchClass.BackColor = oColor
        txtBatchName.BackColor = oColor
        txtDocumentClass.BackColor = oColor
        txtFormType.BackColor = oColor
        mainMenu.BackColor = oMenuColor

        Dim mnu As ToolStripMenuItem
        ' Each top-level menu item is recolored by Utilities.SetMenuColor with the menu background
        ' and theme ID.
        For Each mnu In mainMenu.Items
            Utilities.SetMenuColor(mnu, oMenuColor, True, nThemeID)
        Next mnu
    End Sub
#End Region


#Region "Runtime Methods"
    Friend Sub Connect()

        m_oImp = New CImp
        m_oUserLogin = New UserLogin
        m_oSession = New AscentSession
        m_oSession.ApplicationName = KfxResourceManager.ReplaceProductTokens("{ProductName} Export")

        ' Order matters: the login is created and tagged with the process ID before
        ' UserLogin.Login, and CImp is created from the logged-in session before Connect.
        m_oSession.CreateLogin()                'Create the session object.
        m_oSession.ProcessID = m_oImp.Pid

        Dim bVerifyCredentials As Boolean = False
        ' Dialogs are used only when no login ID was supplied and the process is interactive; a
        ' service without a login ID may only reuse a previous login.
        Dim bUseDialogs As Boolean = Not m_oUserLogin.HasLoginID And System.Environment.UserInteractive
        Dim bOnlyPreviousLogin As Boolean
        If ApplicationState.Instance.Service And Not m_oUserLogin.HasLoginID Then
            bOnlyPreviousLogin = True
        Else
            bOnlyPreviousLogin = False
        End If

        AppStateHolder.CloseSplashScreen()
        m_oUserLogin.Login(m_oImp.Pid, m_oSession, Not ApplicationState.Instance.Service, bOnlyPreviousLogin, bUseDialogs)
        bVerifyCredentials = True

        m_oImp.Create(m_oSession)

        Try
            m_oSession.Connect()        'Onboard this instance of JobManager to the Ascent server.
        Catch ex As COMException
            Utilities.LogToCapture(ex.Source, ex.ErrorCode, ex.Message)
            DisplayMsg(ex.Message, MsgBoxStyle.Critical, KfxResourceManager.ReplaceProductTokens("{ProductName} Export"))
            Throw New CouldNotStartException()
        End Try
        m_lPollInterval = Utilities.ExtractWaitInterval

        ' When a batch number is given on the command line, no notifier is created, so Open Next
        ' Batch and batch events do nothing in that mode.
        If BatchId <> 0 Then
            Return
        End If

        ' Start listening for batch events
        m_oBatchNotifier = New Galtarix.AscentCapture.BatchNotification.BatchNotifier()
        m_oBatchNotifier.EnableBatchNotificationEvents(CInt(m_oImp.Pid), m_lPollInterval)

    End Sub

    Public Sub RequestCancel()
        If m_bCloseRequested Then
            Return
        End If
        ' The flag makes repeated calls no-ops, so the notifier is shut down and Close is raised
        ' at most once by this path.
        m_bCloseRequested = True
        If m_oImp IsNot Nothing Then
            m_oImp.Cancel()
        End If
        ' Notifications are disabled on a pool thread with the notifier passed as state; clearing
        ' the WithEvents field also detaches its event handler here.
        ThreadPool.QueueUserWorkItem(AddressOf Shutdown, m_oBatchNotifier)
        m_oBatchNotifier = Nothing
    End Sub

    Public Function OnClosing() As Boolean

        ' During a run, closing is refused and a cancel is requested instead; Close follows later
        ' from Shutdown or ProcessBatches.
        If bStarted Then
            RequestCancel()
            Return False
        End If
        Return True

    End Function

    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        If AppStateHolder.AllowDoEvents Then
            Application.DoEvents()
        End If
    End Sub

    Public ReadOnly Property BatchId() As Integer
        Get
            ' Matches a switch such as "/b:42", "-B42" or "/b42", giving 42; with no match, or
            ' digits too large for Integer, TryParse leaves 0.
            Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]b:?(?<batch>\d+)", RegexOptions.IgnoreCase)
            If match.Success Then
                Dim id As Integer
                Integer.TryParse(match.Groups("batch").Value, id)
                Return id
            End If
            Return 0
        End Get
    End Property

    Public ReadOnly Property WindowHandle() As Integer
        Get
            Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]w:?(?<window>\d+)", RegexOptions.IgnoreCase)
            If match.Success Then
                Dim window As Integer
                Integer.TryParse(match.Groups("window").Value, window)
                Return window
            End If
            Return 0
        End Get
    End Property

    Public ReadOnly Property MessageNum() As Integer
        Get
            Dim msg As Integer
            ' No Success check is needed: with no match the group value is empty, TryParse fails
            ' and msg stays 0.
            Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]m:?(?<message>\d+)", RegexOptions.IgnoreCase)
            Integer.TryParse(match.Groups("message").Value, msg)
            Return msg
        End Get
    End Property

    Private ReadOnly Property AscentLocalPath() As String
        Get
            Return AscentInfo.LocalPath
        End Get
    End Property

#End Region

#Region "UI Methods"
    Private Sub listLog_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listLog.DoubleClick
        ' A negative index means no line is selected, so nothing is shown.
        If listLog.SelectedIndex < 0 Then Exit Sub
        DisplayMsg(CType(listLog.SelectedItem, String), MsgBoxStyle.OkOnly, Text)
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        RaiseEvent Close()
    End Sub

    Public Sub mnuOpenNextBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenNextBatch.Click
        ' Runs the same path as a notification, so it honors the running and closing guards.
        If m_oBatchNotifier IsNot Nothing Then
            m_oBatchNotifier_BatchAvailableEventHandler()
        End If
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        Using dlgAboutBox As New AboutBoxForm(156416)
            dlgAboutBox.ShowDialog(Me)
        End Using
    End Sub

    ' Returns true if a batch was processed and the loop should continue
    Public Function StartNextBatch() As Boolean

        Dim bRetval As Boolean = False

        If Not m_bCloseRequested Then

            Dim oLowMemoryChcker As New LowMemoryChecker()
            ' When memory is low, a restart process is spawned and this instance cancels, so the
            ' function returns False and ProcessBatches stops looping.
            If oLowMemoryChcker.LowMemoryCheck(m_oSession) Then
                oLowMemoryChcker.SpawnRestartProcess()
                RequestCancel()
                StopRun()
            Else

                StartRun()
                Try
                    ' StopRun in Finally resets bStarted and the menu even if batch processing
                    ' throws, so later events are not ignored forever.
                    bRetval = m_oImp.StartNextBatch()
                Finally
                    StopRun()
                End Try
            End If
        End If

        Return bRetval

    End Function

    Public Sub StartBatch()
        StartRun()
        Dim bClose As Boolean = m_oImp.StartBatch(BatchId)
        StopRun()
        ' CImp's result decides whether the window closes after the single batch.
        If bClose Then
            RaiseEvent Close()
        End If
    End Sub

    Public Sub StartRun()
        bStarted = True
        mnuOpenNextBatch.Enabled = False
        ApplicationState.Instance.Status = strProcessingBatch
    End Sub

    Public Sub StopRun()
        bStarted = False
        mnuOpenNextBatch.Enabled = True
        ApplicationState.Instance.Status = strStopped
    End Sub
#End Region

#Region "Utility"

    Public Sub DisplayMsg(ByVal sMsg As String, Optional ByVal vbStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal sTitle As String = "", Optional ByVal sHelpFile As String = "", Optional ByVal nContext As Short = 0)

        ' An empty or Nothing title falls back to the window caption.
        If String.IsNullOrEmpty(sTitle) Then
            sTitle = Text
        End If

        ' Services never show message boxes; the text goes to the session log when a session
        ' exists, and silent mode drops it.
        If ApplicationState.Instance.Service Then
            If m_oSession IsNot Nothing Then 'Changes to resolve Job Manager crash issue 788001
                m_oSession.LogError(0, sMsg)
            End If
        ElseIf Not ApplicationState.Instance.Silent Then
            MsgBox(sMsg, vbStyle, sTitle)
        End If

    End Sub

    Public Sub m_oBatchNotifier_BatchAvailableEventHandler() Handles m_oBatchNotifier.BatchAvailableEventHandler
        ' Events arriving during a run or after cancel are dropped; a non-service window without a
        ' handle also drops them, since Invoke needs a handle.
        If Not bStarted AndAlso Not m_bCloseRequested Then
            If ApplicationState.Instance.Service Then
                ' When running as a service, the batch is processed on the event sink thread.
                ' The call to MulInit must be on the same thread as the AddRef for the session.
                ' Therefore, the batch is processed on the event sink thread.
                ProcessBatches()
            ElseIf Me.IsHandleCreated Then
                ' Invoke onto the WinForm control to ensure thread safety
                Invoke(New System.Action(AddressOf ProcessBatches))
            End If
        End If
    End Sub

    Public Sub ProcessBatches()
        ' Keeps taking batches until none is processed, a close is requested or low memory forces
        ' a restart.
        Do While StartNextBatch()
        Loop
        If m_bCloseRequested Then
            RaiseEvent Close()
        End If
    End Sub

    Private Sub Shutdown(ByVal state As Object)
        Dim notifier As Galtarix.AscentCapture.BatchNotification.BatchNotifier = CType(state, Galtarix.AscentCapture.BatchNotification.BatchNotifier)
        If notifier IsNot Nothing Then notifier.DisableBatchNotificationEvents()
        RaiseEvent Close()
    End Sub

#End Region

#Region "Windows API"

    ' Windows API function used to post messages...
    ' There are no window messages on this platform, so nothing is posted.
    Private Shared Sub PostMessage(ByVal hWnd As Integer, _
                                        ByVal msg As Integer, _
                                        ByVal wp As Integer, _
                                        ByVal lp As Integer)
    End Sub

    ''' <summary>
    ''' Gives every process the same message number for the same name (case ignored), in the range
    ''' &HC000 to &HFFFF that registered window messages use.
    ''' </summary>
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As Integer
        Dim hash As Integer = 0
        For Each c As Char In lpString.ToUpperInvariant()
            ' The product is at most 16383 times 31 plus a character code, so it fits in Integer;
            ' for "AB", 65 then 65×31+66 = 2081, returned as &HC000 Or 2081 = 51233.
            hash = (hash * 31 + AscW(c)) And &H3FFF
        Next
        Return &HC000 Or hash
    End Function

#End Region

    Public Sub mnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContents.Click
        Utilities.ShowHelp(0)
    End Sub

    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        MyBase.OnHelpRequested(hevent)
        ' The base call raises HelpRequested first, so a handler that already handled help
        ' prevents the contents from also opening.
        If hevent.Handled Then
            Return
        End If
        mnuContents.PerformClick()
        hevent.Handled = True
    End Sub

    Public Sub Start()
        ' A batch number greater than zero processes only that batch; otherwise it checks for
        ' available batches once, as a notification would.
        If BatchId > 0 Then  'Batch ID is given, so we only process that batch. We start processing the batch specified in command line.
            StartBatch()
        Else  'No batch ID is given in command line.Look for available batches.
            m_oBatchNotifier_BatchAvailableEventHandler()
        End If
    End Sub

    Private Sub mnuAutoScroll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles mnuAutoScroll.CheckedChanged
        ApplicationState.Instance.AutoScrollLog = mnuAutoScroll.Checked
    End Sub

    Private Sub mnuLogging_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles mnuLogging.CheckedChanged
        ApplicationState.Instance.LogToFile = mnuLogging.Checked
    End Sub

    Protected Overrides Sub WndProc(ByRef recWinMessage As System.Windows.Forms.Message)
        ' The theme-change message carries the new theme ID in LParam; every message still goes to
        ' the base handler.
        If recWinMessage.Msg.Equals(Me.WM_THEME_CHANGED) Then
            ChangeTheme(CInt(recWinMessage.LParam))
        End If
        MyBase.WndProc(recWinMessage)
    End Sub

End Class
