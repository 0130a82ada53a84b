Option Strict Off
Option Explicit On

Imports Galtarix.UnattendedModules
Imports Galtarix.AscentCapture.BatchNotification
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.RegularExpressions

Public Class frmAscent


  'Post message is used to send a Windows message back to Ascent TCAgent to indicate that processing of a Ascent batch
  'has completed.
  ' There are no window messages on this platform, so nothing is posted.
  Private Shared Sub PostMessage(ByVal hWnd As Integer, ByVal msg As Integer,
      ByVal wp As Integer, ByVal lp As Integer)
  End Sub
  Public Event Close()
  Public m_oUserLogin As New UserLogin
  Private m_lPollInterval As Integer
  Public m_oSession As AscentSession
  Private bStarted As Boolean
  Private m_bCloseRequested As Boolean
  Private WM_THEME_CHANGED As Integer
  Private m_oImp As New CImp
  Private WithEvents m_oBatchNotifier As BatchNotifier
  ''' <summary>
  ''' Gives every process the same message number for the same name (case ignored), in the range
  ''' &HC000 to &HFFFF that registered window messages use.
  ''' </summary>
  Private Shared Function RegisterWindowMessage(ByVal lpString As String) As Integer
      Dim hash As Integer = 0
      For Each c As Char In lpString.ToUpperInvariant()
          hash = (hash * 31 + AscW(c)) And &H3FFF
      Next
      Return &HC000 Or hash
  End Function

  Public Sub New()
    RENLETEC.Configuration.AscentInfo.SetThreadUILanguage(Threading.Thread.CurrentThread)

    InitializeComponent()

    RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(mainMenu)

    statusStrip.SizingGrip = Not AppStateHolder.IsInsideBrowser
    Me.mnuExit.Enabled = Not AppStateHolder.IsInsideBrowser

    Me.ApplicationStateBindingSource.DataSource = ApplicationState.Instance
    Me.statusLabel.DataBindings.Add("Text", ApplicationState.Instance, "Status")

    ApplicationState.Instance.LogListBox = Me.listLog
    AddHandler ApplicationState.Instance.PropertyChanged, AddressOf OnStatusChanged

    Me.mnuAutoScroll.Checked = ApplicationState.Instance.AutoScrollLog
    Me.mnuLogging.Checked = ApplicationState.Instance.LogToFile

    ' Governs whether the labels containing the word "of" (i.e. on page 1 ... of... 500)
    ' will be visible.  If the page/doc total is 1, then they are hidden.
    Dim ofLabelBinding As Binding = New Binding("Visible", ApplicationState.Instance, "PageTotal")
    AddHandler ofLabelBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
    Me.pageOfLabel.DataBindings.Add(ofLabelBinding)
    ofLabelBinding = New Binding("Visible", ApplicationState.Instance, "DocumentTotal")
    AddHandler ofLabelBinding.Parse, AddressOf Utilities.OfLabelParseEventHandler
    Me.documentOfLabel.DataBindings.Add(ofLabelBinding)

    ' The same registered name yields the same message number in every process, so a theme
    ' broadcast from another process is recognised here.
    WM_THEME_CHANGED = RegisterWindowMessage("GaltarixCapture.ThemeChanged")
    Dim nThemeId As Integer = ThemeInfo.GetThemeID()
    mainMenu.Renderer = New CustomToolStripRender()

    ChangeTheme(nThemeId)
  End Sub

  Private Sub ChangeTheme(nThemeID As Integer)
    Dim clrMenuBackground As Color = ColorTranslator.FromOle(ThemeInfo.GetMenuBackground(nThemeID))
    Dim colormain As Color = ColorTranslator.FromOle(ThemeInfo.GetFormBackground(nThemeID))
    Dim clrStatusBar As Color = ColorTranslator.FromOle(ThemeInfo.GetStatusBarBackground(nThemeID))
    Me.BackColor = colormain
    statusStrip.BackColor = clrStatusBar

    statusStrip.Renderer = New CustomStatusStripRenderer()
    Me.txtBatchClass.BackColor = colormain
    Me.txtBatchName.BackColor = colormain
    Me.txtDocumentClass.BackColor = colormain
    Me.txtFormType.BackColor = colormain

    Dim mnuAll As System.Windows.Forms.ToolStripMenuItem
    Me.mainMenu.BackColor = clrMenuBackground
    Dim miEnum As IEnumerator = Me.mainMenu.Items.GetEnumerator()
    While (miEnum.MoveNext())
      mnuAll = miEnum.Current
      Utilities.SetMenuColor(mnuAll, clrMenuBackground, True, nThemeID)
    End While
  End Sub

  Friend Sub Connect()
    ' Create session and man object.
    m_oSession = New AscentSession()
    m_oSession.ApplicationName = RENLETEC.Error.KfxResourceManager.ReplaceProductTokens("{ProductName} OCR Full Text")
    m_oSession.CreateLogin()
    m_oSession.ProcessID = m_oImp.Pid

    Dim bLoginUI As Boolean = False
    ' The login dialog appears only when no login ID was supplied and the process can show UI.
    Dim bDisplayLoginUI As Boolean = (Not m_oUserLogin.HasLoginID) And Environment.UserInteractive
    Dim bServiceMode As Boolean
    If (ApplicationState.Instance.Service And Not m_oUserLogin.HasLoginID) Then
      bServiceMode = True
    Else
      bServiceMode = False
    End If

    ' Close the splash screen before displaying the login ui so that the window display order of messages and login dialog messages are retained.
    Call AppStateHolder.CloseSplashScreen()
    ' Call the User Login Function to login the user to the Ascent application.
    Call m_oUserLogin.Login(m_oImp.Pid, m_oSession, Not ApplicationState.Instance.Service, bServiceMode, bDisplayLoginUI)
    bLoginUI = True

    Call m_oImp.Create(Me, m_oSession)

    ' Actually connect to Ascent Capture
    Try
      m_oSession.Connect()
    Catch e As COMException
      Utilities.LogToCapture(e.Source, e.ErrorCode, e.Message)
      DisplayMsg(e.Message, MsgBoxStyle.Critical, RENLETEC.Error.KfxResourceManager.ReplaceProductTokens("{ProductName} OCR Full Text"))
      ' The COM failure is logged and reported, then rethrown as CouldNotStartException so the
      ' caller can abandon startup.
      Throw New CouldNotStartException
    End Try
    m_lPollInterval = Utilities.ExtractWaitInterval()

    ' Set up the batch notification event handler (if appropriate)
    If BatchId = 0 Then
      ' Don't enable event notification until now, because there's a very small chance that we'll receive
      ' a BatchAvailable event from DCOM before Connect() returns!

      m_oBatchNotifier = New BatchNotifier
      m_oBatchNotifier.EnableBatchNotificationEvents(CInt(m_oImp.Pid), m_lPollInterval)
    End If
  End Sub
  Public Sub RequestCancel()
    ' This can be called from any thread, so don't do more than flag the request here
    If Not m_bCloseRequested Then
      ' The flag is set first so that repeated calls, from any thread, queue only one shutdown and
      ' cancel only once.
      m_bCloseRequested = True

      If m_oImp IsNot Nothing Then m_oImp.Cancel()
      ' Clean up the BatchNotifier on a separate thread. The call to DisableBatchNotificationEvents
      ' frequently hangs, so rather than freeze up the GUI, do it on another thread whose work
      ' item is to simply shut down.
      ThreadPool.QueueUserWorkItem(AddressOf Shutdown, m_oBatchNotifier)
      ' The worker already holds the old notifier through its state argument. Clearing the field
      ' here also makes the Open Next Batch menu and Start do nothing once a cancel is under way.
      m_oBatchNotifier = Nothing
    End If
  End Sub

  Public Function OnClosing() As Boolean
    ' Returning False defers closing while a batch runs; Close is raised later, after the notifier
    ' is shut down.
    If bStarted Then
      RequestCancel()
      Return False
    Else
      Return True
    End If
  End Function
  Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    If AppStateHolder.AllowDoEvents Then Application.DoEvents()
  End Sub
  Public ReadOnly Property BatchId() As Integer
    Get
      ' The switch may be written as "/b:42", "-b42" or "/B:42", and each gives 42. A number too
      ' large for Integer parses to 0, which is treated as no batch.
      Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]b:?(?<batch>\d+)", RegexOptions.IgnoreCase)
      If match.Success Then
        Dim iResult As Integer
        Int32.TryParse(match.Groups("batch").Value, iResult)
        Return iResult
      Else
        Return 0
      End If

    End Get
  End Property
  Public ReadOnly Property WindowHandle() As Integer
    Get
      Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]w:?(?<window>\d+)", RegexOptions.IgnoreCase)
      If match.Success Then
        Dim iResult As Integer
        Int32.TryParse(match.Groups("window").Value, iResult)
        Return iResult
      Else
        Return 0
      End If
    End Get
  End Property
  Public ReadOnly Property MessageNum() As Integer
    Get
      ' There is no Success check here. When there is no /m switch, TryParse fails and the result
      ' is 0.
      Dim match As Match = Regex.Match(AppStateHolder.CmdLine, "[/-]m:?(?<message>\d+)", RegexOptions.IgnoreCase)
      Dim iResult As Integer
      Int32.TryParse(match.Groups("message").Value, iResult)
      Return iResult
    End Get
  End Property
  Private Sub listLog_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listLog.DoubleClick

    If listLog.SelectedIndex >= 0 Then
      ' Display the message so that the user can read the entire contents
      DisplayMsg(CStr(listLog.SelectedItem))
    End If
  End Sub
  Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
    RaiseEvent Close()
  End Sub
  Public Sub mnuOpenNextBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenNextBatch.Click
    If m_oBatchNotifier IsNot Nothing Then
      m_oBatchNotifier_BatchAvailableEventHandler()
    End If
  End Sub

  Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
    Using dialog As New AscentCapture.UserInterface.AboutBoxForm(156416)
      dialog.ShowDialog(Me)
    End Using
  End Sub

  Public Function StartNextBatch() As Boolean
    Dim bSuccess As Boolean = False

    If Not m_bCloseRequested Then
      Dim lowMemoryChecker As New LowMemoryChecker()

      ' On low memory a replacement process is started and this one cancels. Returning False ends
      ' the ProcessBatches loop, which then raises Close because a close was requested.
      If lowMemoryChecker.LowMemoryCheck(m_oSession) Then
        lowMemoryChecker.SpawnRestartProcess()
        Me.RequestCancel()
        StopRun()
      Else
        StartRun()

        ' Finally resets bStarted even if processing throws. Without it every later notification
        ' would be ignored.
        Try
          bSuccess = m_oImp.StartNextBatch()
        Finally
          StopRun()
        End Try
      End If
    End If

    Return bSuccess
  End Function
  Public Sub StartBatch()
    StartRun()
    ' Close is raised only on success. A failed single batch leaves the window open.
    Dim Success As Boolean = m_oImp.StartBatch(BatchId)
    StopRun()
    If Success Then
      RaiseEvent Close()
    End If
  End Sub
  Public Sub StartRun()
    bStarted = True
    mnuOpenNextBatch.Enabled = False
    ApplicationState.Instance.Status = My.Resources.strProcessingBatch
  End Sub
  Public Sub StopRun()
    bStarted = False
    mnuOpenNextBatch.Enabled = True
    ApplicationState.Instance.Status = My.Resources.strStopped
  End Sub
  Overloads Sub DisplayMsg(ByVal sMsg As String, Optional ByVal vbStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal sTitle As String = "", Optional ByVal sHelpFile As String = "", Optional ByVal nContext As Short = 0)
    If sTitle = "" Then
      sTitle = Text
    End If

    ' In service mode messages go to the session log instead of a box. Before Connect creates the
    ' session they are dropped, and Silent suppresses boxes in interactive mode.
    If ApplicationState.Instance.Service Then
      If m_oSession IsNot Nothing Then
        Call m_oSession.LogError(0, sMsg)
      End If
    Else
      If Not ApplicationState.Instance.Silent Then
        MsgBox(sMsg, vbStyle, sTitle)
      End If
    End If
  End Sub
  Private Sub m_oBatchNotifier_BatchAvailableEventHandler() Handles m_oBatchNotifier.BatchAvailableEventHandler

    ' OnStatusChanged may pump messages with DoEvents while a batch runs, so a notification or
    ' menu click can arrive in the middle of processing. This check keeps processing from nesting.
    If bStarted Then
      ' Currently processing a batch...
      Exit Sub
    ElseIf m_bCloseRequested Then
      ' whoops, no more processing.
      Exit Sub
    End If

    If ApplicationState.Instance.Service Then
      ProcessBatches()
    Else
      If Me.IsHandleCreated Then
        ' Outside service mode the work is marshalled onto the control's thread. If the handle
        ' does not exist yet, the notification is dropped.
        Invoke(New Action(AddressOf ProcessBatches))
      End If
    End If

  End Sub

  Private Sub ProcessBatches()
    ' Batches are taken one after another until none is left or a close is requested.
    While StartNextBatch()
    End While

    If (m_bCloseRequested) Then
      ' we've fallen out because of m_bCloseRequested, close down the application
      RaiseEvent Close()
    End If
  End Sub

  Private Sub Shutdown(ByVal state As Object)
    ' This method is called on a thread pool thread to shut down the BatchNotifier without
    ' causing the GUI thread to hang.
    Dim currNotifier As BatchNotifier = state
    If currNotifier IsNot Nothing Then
      currNotifier.DisableBatchNotificationEvents()
    End If

    ' This raises Close on a thread pool thread, not on the control's thread, so handlers of Close
    ' must not touch controls directly.
    RaiseEvent Close()
  End Sub

  Public Sub mnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContents.Click
    Utilities.ShowHelp(Utilities.Context.Contents)
  End Sub
  Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
    MyBase.OnHelpRequested(hevent)
    If Not hevent.Handled Then
      mnuContents.PerformClick()
      hevent.Handled = True
    End If
  End Sub
  Public Sub Start()
    ' Without a batch on the command line, any waiting batches are processed at once rather than
    ' waiting for the first notification.
    If BatchId > 0 Then
      StartBatch()
    Else
      m_oBatchNotifier_BatchAvailableEventHandler()
    End If
  End Sub


  Private Sub mnuAutoScroll_CheckedChanged(sender As Object, e As EventArgs) Handles mnuAutoScroll.CheckedChanged
    ApplicationState.Instance.AutoScrollLog = mnuAutoScroll.Checked
  End Sub

  Private Sub mnuLogging_CheckedChanged(sender As Object, e As EventArgs) Handles mnuLogging.CheckedChanged
    ApplicationState.Instance.LogToFile = mnuLogging.Checked
  End Sub
  Protected Overrides Sub WndProc(ByRef recWinMessage As System.Windows.Forms.Message)
    ' The new theme ID travels in LParam.
    If recWinMessage.Msg.Equals(WM_THEME_CHANGED) Then
      ChangeTheme(CInt(recWinMessage.LParam))
    End If
    MyBase.WndProc(recWinMessage)
  End Sub

End Class
