' Runs a recognition server window that logs in, connects a session and then processes batches,
' either the single batch named on the command line or each batch a polling notifier reports. The
' constructor binds the log list, status label and page/document labels to the shared
' ApplicationState instance and applies a theme. Connect must run before Start, because Start uses
' the session and notifier that Connect creates. The flags bStarted and m_bCloseRequested are read
' by every entry point to refuse re-entry and to turn a close during a run into a cancel followed
' by a Close event.
Imports Galtarix.AscentCapture.BatchNotification
Imports Galtarix.AscentCapture.UserInterface
Imports Galtarix.UnattendedModules
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Forms

Public Class frmAscent

    ''' <summary>
    ''' Raised by the Exit menu, after a single batch asks to close, at the end of ProcessBatches
    ''' once a close was requested, and from Shutdown on a thread-pool thread, so a handler can run
    ''' off the UI thread.
    ''' </summary>
    Public Event Close()

    ''' <summary>
    ''' Created only in Connect when no batch id was given, and set to Nothing by RequestCancel, so
    ''' callers check it for Nothing.
    ''' </summary>
    Private WithEvents m_oBatchNotifier As BatchNotifier
    Private m_oUserLogin As New UserLogin
    Private m_lPollInterval As Integer

    Public m_oSession As AscentSession

    ''' <summary>
    ''' True between StartRun and StopRun; while set, notifications are ignored and OnClosing
    ''' cancels instead of allowing the close.
    ''' </summary>
    Private bStarted As Boolean
    ''' <summary>
    ''' Set once by RequestCancel and never cleared, so every later batch start or notification is
    ''' refused.
    ''' </summary>
    Private m_bCloseRequested As Boolean

    ''' <summary>
    ''' Computed in the constructor from a fixed name; WndProc compares each incoming message number
    ''' with it.
    ''' </summary>
    Private WM_THEME_CHANGED As Integer

#Region "CImp"
    Private m_oImp As New CImp
#End Region

#Region "SystemDllImports"

    ' There are no window messages on this platform, so nothing is posted.
    Private Shared Sub PostMessage(ByVal hWnd As Integer, _
            ByVal msg As Integer, _
            ByVal wp As Integer, _
            ByVal lp As Integer)
    End Sub

#End Region

#Region "SystemDllDeclares"

    ''' <summary>
    ''' Gives every process the same message number for the same name (case ignored), in the range
    ''' &HC000 to &HFFFF that registered window messages use.
    ''' </summary>
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As Integer
        ' Masking on every step keeps hash below &H4000, so hash * 31 plus a character code stays
        ' far inside Integer. For "ab", uppercased to "AB": 65, then 65*31+66 = 2081, giving
        ' &HC000 Or 2081 = &HC821. An empty name gives &HC000.
        Dim hash As Integer = 0
        For Each c As Char In lpString.ToUpperInvariant()
            hash = (hash * 31 + AscW(c)) And &H3FFF
        Next
        Return &HC000 Or hash
    End Function

#End Region

#Region "Initialize"

    Sub New()
        MyBase.New()

        ' Runs before InitializeComponent, so the thread language is set before the designer code
        ' builds the controls.
        AscentInfo.SetThreadUILanguage(System.Threading.Thread.CurrentThread)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Inside a browser the sizing grip and Exit menu are turned off.
        statusStrip.SizingGrip = Not AppStateHolder.IsInsideBrowser
        mnuExit.Enabled = Not AppStateHolder.IsInsideBrowser

        ApplicationStateBindingSource.DataSource = ApplicationState.Instance
        ConfidenceBindingSource.DataSource = ConfidenceState.Instance

        ' StartRun and StopRun change Status, and this binding carries that text to the status
        ' bar.
        statusLabel.DataBindings.Add("Text", ApplicationState.Instance, "Status")

        'establish communication between the log and frmAscent
        ApplicationState.Instance.LogListBox = listLog
        ' OnStatusChanged runs on every property change of the shared state.
        AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnStatusChanged

        mnuAutoScroll.Checked = ApplicationState.Instance.AutoScrollLog
        mnuLogging.Checked = ApplicationState.Instance.LogToFile

        Dim oBinding As Binding
        ' The page and document "of" labels take Visible from the totals, with Utilities handling
        ' the Parse direction.
        oBinding = New Binding("Visible", ApplicationState.Instance, "PageTotal")
        AddHandler oBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
        pageOfLabel.DataBindings.Add(oBinding)
        oBinding = New Binding("Visible", ApplicationState.Instance, "DocumentTotal")
        AddHandler oBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
        documentOfLabel.DataBindings.Add(oBinding)

        ' Request notification of the theme changed event
        WM_THEME_CHANGED = RegisterWindowMessage("GaltarixCapture.ThemeChanged")
        ' Detect the theme being used
        Dim nThemeID As Integer = ThemeInfo.GetThemeID()

        ' Use the Custom Render class for the main menu as we
        ' requires that a menu logo column be displayed
        mainMenu.Renderer = New CustomToolStripRender()

        'ChangeTheme to customize the screen
        ChangeTheme(nThemeID)

        ' Runs last so it reaches the control and menu text as built and themed above.
        KfxFormResourceManager.ReplaceProductTokens(Me)
        KfxFormResourceManager.ReplaceProductTokens(mainMenu)
    End Sub

    ''' <summary>
    ''' Called from the constructor with the detected theme and from WndProc with the id carried in
    ''' LParam; OLE colour values are converted to Color first.
    ''' </summary>
    Private Sub ChangeTheme(ByVal nThemeID As Integer)
        Dim menuBackColor As Color = ColorTranslator.FromOle(ThemeInfo.GetMenuBackground(nThemeID))
        Dim formBackColor As Color = ColorTranslator.FromOle(ThemeInfo.GetFormBackground(nThemeID))
        Dim statusBarBackColor As Color = ColorTranslator.FromOle(ThemeInfo.GetStatusBarBackground(nThemeID))

        Me.BackColor = formBackColor
        statusStrip.BackColor = statusBarBackColor
        statusStrip.Renderer = New CustomStatusStripRenderer()

        txtBatchClass.BackColor = formBackColor
        txtBatchName.BackColor = formBackColor
        txtDocumentClass.BackColor = formBackColor
        txtFormType.BackColor = formBackColor

        mainMenu.BackColor = menuBackColor

        ' Apply the menu items with the updated colors.
        Dim menuItemItr As System.Collections.IEnumerator
        ' Only the top-level menu items are passed to SetMenuColor.
        menuItemItr = mainMenu.Items.GetEnumerator
        While menuItemItr.MoveNext()
            Dim menuItem As ToolStripMenuItem = menuItemItr.Current
            Utilities.SetMenuColor(menuItem, menuBackColor, True, nThemeID)
        End While
    End Sub

#End Region 'Initialize

    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        ' Pumping messages here lets the form repaint while a batch runs on the UI thread, when
        ' AllowDoEvents permits it.
        If AppStateHolder.AllowDoEvents Then System.Windows.Forms.Application.DoEvents()

    End Sub

    Friend Sub Connect()

        Dim bMessageLocked As Boolean

        m_oSession = New AscentSession
        m_oSession.ApplicationName = KfxResourceManager.ReplaceProductTokens("{ProductName} Recognition Server")
        m_oSession.CreateLogin()

        If ApplicationState.Instance.Service Then
            ' In service mode every later DisplayMessage call, including the connect failure
            ' below, goes to the session error log instead of a message box.
            Utilities.DisplayMessage = Sub(message As String, icon As MessageBoxIcon) m_oSession.LogError(0, message)
        End If

        m_oSession.ProcessID = m_oImp.Pid
        ' The dialog is offered only with no stored login ID in an interactive process; stored
        ' credentials are restored only for a service with no login ID.
        Dim bDisplayLoginDialog As Boolean = Not m_oUserLogin.HasLoginID And System.Environment.UserInteractive
        Dim bRestoreCredentials As Boolean
        If ((ApplicationState.Instance.Service) And Not m_oUserLogin.HasLoginID) Then
            bRestoreCredentials = True
        Else
            bRestoreCredentials = False
        End If
        ' The splash screen is closed before Login, which may show a dialog.
        AppStateHolder.CloseSplashScreen()
        m_oUserLogin.Login(m_oImp.Pid, m_oSession, Not ApplicationState.Instance.Service, bRestoreCredentials, bDisplayLoginDialog)

        bMessageLocked = True
        ' m_oImp receives the session before it connects.
        m_oImp.Create(m_oSession)
        Try
            m_oSession.Connect()
        Catch ex As System.Runtime.InteropServices.COMException
            Utilities.LogToCapture(ex.Source, ex.ErrorCode, ex.Message)
            Utilities.DisplayMessage.Invoke(ex.Message, MessageBoxIcon.Error)
            Throw New CouldNotStartException
        End Try

        m_lPollInterval = Utilities.ExtractWaitInterval()

        ' With a batch id on the command line no notifier exists; Start opens that batch directly.
        If (BatchId = 0) Then
            m_oBatchNotifier = New BatchNotifier()
            m_oBatchNotifier.EnableBatchNotificationEvents(m_oImp.Pid, m_lPollInterval)
        End If
    End Sub

    ''' <summary>
    ''' Only the first call acts. The notifier is copied to a local before the field is cleared, so
    ''' Shutdown still receives it; in single-batch mode it receives Nothing and only raises Close.
    ''' </summary>
    Private Sub RequestCancel()
        If Not m_bCloseRequested Then
            m_bCloseRequested = True
            If m_oImp IsNot Nothing Then m_oImp.Cancel()

            Dim oShutdownStateObject = m_oBatchNotifier
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Shutdown, oShutdownStateObject)
            m_oBatchNotifier = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns False to veto a close while a batch runs; the Close event raised by Shutdown then
    ''' ends the form. Returns True when idle.
    ''' </summary>
    Public Function OnClosing() As Boolean
        If bStarted Then
            RequestCancel()
            Return False
        Else
            Return True
        End If
    End Function

#Region "Properties"
    Private ReadOnly Property BatchId() As Integer
        Get
            ' Matches /b or -b, an optional colon, then digits, ignoring case: "-B:123" gives 123
            ' and "/b45" gives 45. Digits too large for Integer fail TryParse and give 0. The
            ' command line is parsed again on every read.
            Dim oBatchReg As New System.Text.RegularExpressions.Regex("[/-]b:?(?<batch>\d+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim oMatch As System.Text.RegularExpressions.Match = oBatchReg.Match(AppStateHolder.CmdLine)
            If oMatch.Success Then
                Dim lBatchId As Integer
                Integer.TryParse(oMatch.Groups("batch").Value, lBatchId)
                Return lBatchId
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property WindowHandle() As Integer
        Get
            Dim oBatchReg As New System.Text.RegularExpressions.Regex("[/-]w:?(?<window>\d+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim oMatch As System.Text.RegularExpressions.Match = oBatchReg.Match(AppStateHolder.CmdLine)
            If oMatch.Success Then
                Dim lBatchId As Integer
                Integer.TryParse(oMatch.Groups("window").Value, lBatchId)
                Return lBatchId
            Else
                Return 0
            End If
        End Get
    End Property

    Private ReadOnly Property MessageNum() As Integer
        Get
            ' With no match the group value is empty, TryParse fails, and 0 is returned, as in the
            ' other properties.
            Dim oBatchReg As New System.Text.RegularExpressions.Regex("[/-]m:?(?<message>\d+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim oMatch As System.Text.RegularExpressions.Match = oBatchReg.Match(AppStateHolder.CmdLine)
            Dim lBatchId As Integer
            Integer.TryParse(oMatch.Groups("message").Value, lBatchId)
            Return lBatchId
        End Get
    End Property

    Private ReadOnly Property AscentLocalPath() As String
        Get
            Return AscentInfo.LocalPath
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Shows the whole selected log line, which the list may cut off.
    ''' </summary>
    Private Overloads Sub listLog_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listLog.DoubleClick
        If listLog.SelectedIndex >= 0 Then
            Utilities.DisplayMessage.Invoke(CStr(listLog.SelectedItem), MessageBoxIcon.None)
        End If
    End Sub

    Private Overloads Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        RaiseEvent Close()
    End Sub

    Private Overloads Sub mnuOpenNextBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenNextBatch.Click
        ' Lets the user trigger the same path as a notification, but only in polling mode, under
        ' the same guards.
        If m_oBatchNotifier IsNot Nothing Then m_oBatchNotifier_BatchAvailableEventHandler()
    End Sub

    Private Overloads Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        Using oForm As New AboutBoxForm(AboutBoxForm.DisplayLinks.DeviceVersion)
            oForm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Returns False when a close was requested or memory is low, otherwise what
    ''' m_oImp.StartNextBatch returns; StopRun in Finally clears bStarted even if that call throws.
    ''' </summary>
    Private Function StartNextBatch() As Boolean

        Dim bRetVal As Boolean = False

        If m_bCloseRequested Then Return bRetVal

        ' check the size of the kfx files
        Dim oLMC As New LowMemoryChecker()
        ' On low memory a restart process is spawned and this instance cancels, so ProcessBatches
        ' stops looping.
        If oLMC.LowMemoryCheck(m_oSession) Then
            oLMC.SpawnRestartProcess()
            RequestCancel()
            StopRun()
        Else
            StartRun()
            Try
                bRetVal = m_oImp.StartNextBatch
            Finally
                StopRun()
            End Try
        End If

        Return bRetVal

    End Function

    Private Sub StartBatch()
        Dim bClose As Boolean
        StartRun()
        Try
            bClose = m_oImp.StartBatch(BatchId())
        Finally
            StopRun()
        End Try
        ' Close follows only when m_oImp.StartBatch returns True.
        If bClose Then RaiseEvent Close()
    End Sub

    Private Sub StartRun()
        bStarted = True
        mnuOpenNextBatch.Enabled = False
        ApplicationState.Instance.Status = My.Resources.strProcessingBatch
    End Sub

    Private Sub StopRun()
        bStarted = False
        mnuOpenNextBatch.Enabled = True
        ApplicationState.Instance.Status = My.Resources.strStopped
    End Sub

    ''' <summary>
    ''' In service mode batches run on the notifier's calling thread. Otherwise Invoke marshals the
    ''' work to the UI thread and blocks the caller until it ends; no work happens before the window
    ''' handle exists.
    ''' </summary>
    Private Sub m_oBatchNotifier_BatchAvailableEventHandler() Handles m_oBatchNotifier.BatchAvailableEventHandler
        ' If we are already processing a batch, then
        ' we can ignore this message.
        If bStarted OrElse m_bCloseRequested Then Return

        If ApplicationState.Instance.Service Then
            ProcessBatches()
        Else
            ' For an interactive session, we want to make sure that we are
            ' executing this on the UI thread. The UI thread is not allowed
            ' to block while processing a batch
            If Me.IsHandleCreated Then
                Me.Invoke(New Action(AddressOf ProcessBatches))
            End If
        End If
    End Sub

    Private Sub ProcessBatches()
        ' Keeps opening batches until none starts, a close is requested, or memory runs low.
        While StartNextBatch()
        End While

        If m_bCloseRequested Then
            RaiseEvent Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, so the notifier is disabled before Close is raised.
    ''' </summary>
    Private Sub Shutdown(ByVal state As Object)
        Dim oNotifier = CType(state, BatchNotifier)

        If oNotifier IsNot Nothing Then oNotifier.DisableBatchNotificationEvents()

        ' Once we have successfully disabled the batch notification events, we can tell 
        ' the form to shut down itself.  
        RaiseEvent Close()
    End Sub

#Region "Help Menu"

    Private Overloads Sub mnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContents.Click
        Utilities.ShowHelp(0)
    End Sub

#End Region

    ''' <summary>
    ''' If no handler dealt with F1, it acts as a click on Help Contents.
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        MyBase.OnHelpRequested(hevent)
        If Not hevent.Handled Then
            mnuContents.PerformClick()
            hevent.Handled = True
        End If
    End Sub

#Region "Start"
    ''' <summary>
    ''' Call after Connect.
    ''' </summary>
    Sub Start()

        ' Setup the "hand-off" thing
        If BatchId > 0 Then
            ' Open a specific batch
            StartBatch()
        Else
            ' Kick off the normal batch-opening scheme
            m_oBatchNotifier_BatchAvailableEventHandler()
        End If

    End Sub
#End Region

#Region "mnuAutoScroll Event Handler and Properties"

    Private Sub mnuAutoScroll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoScroll.CheckedChanged
        ' Copies the menu check into the shared state whenever the user toggles it.
        ApplicationState.Instance.AutoScrollLog = mnuAutoScroll.Checked
    End Sub
#End Region

#Region "mnuLogging Event Handler and Properties"
    Private Sub mnuLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogging.CheckedChanged
        ' Same for logging to file.
        ApplicationState.Instance.LogToFile = mnuLogging.Checked
    End Sub
#End Region

    ' Event-handler for "Windows Messages"
    Protected Overrides Sub WndProc(ByRef recWinMessage As System.Windows.Forms.Message)
        ' The sender carries the theme id in LParam; every message, matched or not, still goes to
        ' the base handler.
        If recWinMessage.Msg.Equals(WM_THEME_CHANGED) Then
            ChangeTheme(recWinMessage.LParam)
        End If

        Call MyBase.WndProc(recWinMessage)
    End Sub

End Class
