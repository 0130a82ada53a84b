<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAscent
  Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
  Private components As System.ComponentModel.IContainer
  Public toolTip As System.Windows.Forms.ToolTip

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing And Not Me.IsDisposed Then
      Dim lrDispo As Galtarix.LimitedResources.ILimitedResourceDisposer = New Galtarix.LimitedResources.LimitedResourceDisposerClass()
      lrDispo.Dispose()

      Dim wp As Integer = 0
      If WindowHandle <> 0 Then
        ' Tell the capture agent that we've finished.
        PostMessage(WindowHandle, MessageNum, 0, wp)
      End If

      ' Remove the security boost we gave the process to get through logging in and dialogs
      Utilities.CleanupSecurityBoost()

      ' Release the batch instance...
      If m_oSession IsNot Nothing Then
        m_oSession.Dispose()
      End If
      m_oUserLogin.Dispose()
      m_oImp.Dispose()

      If components IsNot Nothing Then
        components.Dispose()
      End If
    End If

    MyBase.Dispose(disposing)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim label1 As System.Windows.Forms.Label
    Dim GroupBox4 As System.Windows.Forms.GroupBox
    Dim GroupBox3 As System.Windows.Forms.GroupBox
    Dim LblStatics5 As System.Windows.Forms.Label
    Dim LblStatics6 As System.Windows.Forms.Label
    Dim GroupBox6 As System.Windows.Forms.GroupBox
    Dim LblStatics11 As System.Windows.Forms.Label
    Dim LblStatics12 As System.Windows.Forms.Label
    Dim GroupBox5 As System.Windows.Forms.GroupBox
    Dim LblStatics1 As System.Windows.Forms.Label
    Dim GroupBox1 As System.Windows.Forms.GroupBox
    Dim LblStatics0 As System.Windows.Forms.Label
    Dim mnuFile As System.Windows.Forms.ToolStripMenuItem
    Dim mnuFileDash1 As System.Windows.Forms.ToolStripSeparator
    Dim mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Dim mnuLog As System.Windows.Forms.ToolStripMenuItem
    Dim pageProgressBar As System.Windows.Forms.ProgressBar
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAscent))
    Me.tlpBatchDocProgress = New System.Windows.Forms.TableLayoutPanel
    Me.lblDoc1 = New System.Windows.Forms.Label
    Me.documentOfLabel = New System.Windows.Forms.Label
    Me.lblCurDoc = New System.Windows.Forms.Label
    Me.ApplicationStateBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.lblDocTotal = New System.Windows.Forms.Label
    Me.tlpBatchPageProgress = New System.Windows.Forms.TableLayoutPanel
    Me.pageOfLabel = New System.Windows.Forms.Label
    Me.lblCurPage = New System.Windows.Forms.Label
    Me.lblPageTotal = New System.Windows.Forms.Label
    Me.listLog = New System.Windows.Forms.ListBox
    Me.tlpDocInfo = New System.Windows.Forms.TableLayoutPanel
    Me.txtFormType = New System.Windows.Forms.TextBox
    Me.txtDocumentClass = New System.Windows.Forms.TextBox
    Me.tlpConfidence = New System.Windows.Forms.TableLayoutPanel
    Me.documentProgressBar = New System.Windows.Forms.ProgressBar
    Me.batchProgressBar = New System.Windows.Forms.ProgressBar
    Me.tlpBatchInfo = New System.Windows.Forms.TableLayoutPanel
    Me.txtBatchClass = New System.Windows.Forms.TextBox
    Me.txtBatchName = New System.Windows.Forms.TextBox
    Me.mnuOpenNextBatch = New System.Windows.Forms.ToolStripMenuItem
    Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
    Me.mnuAutoScroll = New System.Windows.Forms.ToolStripMenuItem
    Me.mnuLogging = New System.Windows.Forms.ToolStripMenuItem
    Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
    Me.mainMenu = New System.Windows.Forms.MenuStrip
    Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
    Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem
    Me.mnuHelpDash1 = New System.Windows.Forms.ToolStripSeparator
    Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
    Me.statusStrip = New System.Windows.Forms.StatusStrip
    Me.statusLabel = New Galtarix.UnattendedModules.ToolStripStatusLabel
    Me.statusProgressBar = New System.Windows.Forms.ToolStripProgressBar
    label1 = New System.Windows.Forms.Label
    GroupBox4 = New System.Windows.Forms.GroupBox
    LblStatics11 = New System.Windows.Forms.Label
    pageProgressBar = New System.Windows.Forms.ProgressBar
    GroupBox3 = New System.Windows.Forms.GroupBox
    GroupBox6 = New System.Windows.Forms.GroupBox
    LblStatics5 = New System.Windows.Forms.Label
    LblStatics6 = New System.Windows.Forms.Label
    GroupBox5 = New System.Windows.Forms.GroupBox
    LblStatics12 = New System.Windows.Forms.Label
    LblStatics1 = New System.Windows.Forms.Label
    GroupBox1 = New System.Windows.Forms.GroupBox
    LblStatics0 = New System.Windows.Forms.Label
    mnuFile = New System.Windows.Forms.ToolStripMenuItem
    mnuFileDash1 = New System.Windows.Forms.ToolStripSeparator
    mnuOptions = New System.Windows.Forms.ToolStripMenuItem
    mnuLog = New System.Windows.Forms.ToolStripMenuItem
    GroupBox4.SuspendLayout()
    Me.tlpBatchDocProgress.SuspendLayout()
    CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tlpBatchPageProgress.SuspendLayout()
    GroupBox3.SuspendLayout()
    GroupBox6.SuspendLayout()
    Me.tlpDocInfo.SuspendLayout()
    GroupBox5.SuspendLayout()
    Me.tlpConfidence.SuspendLayout()
    GroupBox1.SuspendLayout()
    Me.tlpBatchInfo.SuspendLayout()
    Me.mainMenu.SuspendLayout()
    Me.statusStrip.SuspendLayout()
    Me.SuspendLayout()
    '
    'label1
    '
    resources.ApplyResources(label1, "lblBatchtag")
    label1.Cursor = System.Windows.Forms.Cursors.Default
    label1.Name = "lblBatchtag"
    '
    'GroupBox4
    '
    resources.ApplyResources(GroupBox4, "fmeBatchProgress")
    GroupBox4.Controls.Add(Me.tlpBatchDocProgress)
    GroupBox4.Controls.Add(Me.tlpBatchPageProgress)
    GroupBox4.Controls.Add(pageProgressBar)
    GroupBox4.Name = "fmeBatchProgress"
    GroupBox4.TabStop = False
    '
    'tlpBatchDocProgress
    '
    resources.ApplyResources(Me.tlpBatchDocProgress, "tlpBatchDocProgress")
    Me.tlpBatchDocProgress.Controls.Add(Me.lblDoc1, 0, 0)
    Me.tlpBatchDocProgress.Controls.Add(Me.documentOfLabel, 2, 0)
    Me.tlpBatchDocProgress.Controls.Add(Me.lblCurDoc, 1, 0)
    Me.tlpBatchDocProgress.Controls.Add(Me.lblDocTotal, 3, 0)
    Me.tlpBatchDocProgress.Name = "tlpBatchDocProgress"
    '
    'lblDoc1
    '
    resources.ApplyResources(Me.lblDoc1, "lblDoc1")
    Me.lblDoc1.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblDoc1.Name = "lblDoc1"
    '
    'documentOfLabel
    '
    resources.ApplyResources(Me.documentOfLabel, "documentOfLabel")
    Me.documentOfLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.documentOfLabel.Name = "documentOfLabel"
    '
    'lblCurDoc
    '
    resources.ApplyResources(Me.lblCurDoc, "lblCurDoc")
    Me.lblCurDoc.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCurDoc.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "DocumentCount", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "#"))
    Me.lblCurDoc.Name = "lblCurDoc"
    '
    'ApplicationStateBindingSource
    '
    Me.ApplicationStateBindingSource.DataSource = GetType(Galtarix.UnattendedModules.ApplicationState)
    '
    'lblDocTotal
    '
    resources.ApplyResources(Me.lblDocTotal, "lblDocTotal")
    Me.lblDocTotal.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblDocTotal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "DocumentTotal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "#"))
    Me.lblDocTotal.Name = "lblDocTotal"
    '
    'tlpBatchPageProgress
    '
    resources.ApplyResources(Me.tlpBatchPageProgress, "tlpBatchPageProgress")
    Me.tlpBatchPageProgress.Controls.Add(LblStatics11, 0, 0)
    Me.tlpBatchPageProgress.Controls.Add(Me.pageOfLabel, 2, 0)
    Me.tlpBatchPageProgress.Controls.Add(Me.lblCurPage, 1, 0)
    Me.tlpBatchPageProgress.Controls.Add(Me.lblPageTotal, 3, 0)
    Me.tlpBatchPageProgress.Name = "tlpBatchPageProgress"
    '
    'LblStatics11
    '
    resources.ApplyResources(LblStatics11, "lblPage1")
    LblStatics11.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics11.Name = "lblPage1"
    '
    'pageOfLabel
    '
    resources.ApplyResources(Me.pageOfLabel, "pageOfLabel")
    Me.pageOfLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.pageOfLabel.Name = "pageOfLabel"
    '
    'lblCurPage
    '
    resources.ApplyResources(Me.lblCurPage, "lblCurPage")
    Me.lblCurPage.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCurPage.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "PageCount", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "#"))
    Me.lblCurPage.Name = "lblCurPage"
    '
    'lblPageTotal
    '
    resources.ApplyResources(Me.lblPageTotal, "lblPageTotal")
    Me.lblPageTotal.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblPageTotal.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "PageTotal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, Nothing, "#"))
    Me.lblPageTotal.Name = "lblPageTotal"
    '
    'pageProgressBar
    '
    resources.ApplyResources(pageProgressBar, "pageProgressBar")
    pageProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ApplicationStateBindingSource, "PageCount", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    pageProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ApplicationStateBindingSource, "PageTotal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    pageProgressBar.Name = "pageProgressBar"
    '
    'GroupBox3
    '
    resources.ApplyResources(GroupBox3, "fmeEventLog")
    GroupBox3.Controls.Add(Me.listLog)
    GroupBox3.Name = "fmeEventLog"
    GroupBox3.TabStop = False
    '
    'listLog
    '
    resources.ApplyResources(Me.listLog, "listLog")
    Me.listLog.Cursor = System.Windows.Forms.Cursors.Default
    Me.listLog.Name = "listLog"
    '
    'GroupBox6
    '
    GroupBox6.Controls.Add(Me.tlpDocInfo)
    resources.ApplyResources(GroupBox6, "fmeDocument")
    GroupBox6.Name = "fmeDocument"
    GroupBox6.TabStop = False
    '
    'tlpDocInfo
    '
    resources.ApplyResources(Me.tlpDocInfo, "tlpDocInfo")
    Me.tlpDocInfo.Controls.Add(LblStatics5, 0, 0)
    Me.tlpDocInfo.Controls.Add(Me.txtFormType, 1, 1)
    Me.tlpDocInfo.Controls.Add(Me.txtDocumentClass, 1, 0)
    Me.tlpDocInfo.Controls.Add(LblStatics6, 0, 1)
    Me.tlpDocInfo.Name = "tlpDocInfo"
    '
    'LblStatics5
    '
    resources.ApplyResources(LblStatics5, "lblDoctag")
    LblStatics5.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics5.Name = "lblDoctag"
    '
    'txtFormType
    '
    resources.ApplyResources(Me.txtFormType, "txtFormType")
    Me.txtFormType.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtFormType.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "FormType", True))
    Me.txtFormType.Name = "txtFormType"
    Me.txtFormType.ReadOnly = True
    Me.txtFormType.TabStop = False
    '
    'txtDocumentClass
    '
    resources.ApplyResources(Me.txtDocumentClass, "txtDocumentClass")
    Me.txtDocumentClass.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtDocumentClass.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "DocumentClass", True))
    Me.txtDocumentClass.Name = "txtDocumentClass"
    Me.txtDocumentClass.ReadOnly = True
    Me.txtDocumentClass.TabStop = False
    '
    'LblStatics6
    '
    resources.ApplyResources(LblStatics6, "lblFormtag")
    LblStatics6.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics6.Name = "lblFormtag"
    '
    'GroupBox5
    '
    resources.ApplyResources(GroupBox5, "fmeValues")
    GroupBox5.Controls.Add(Me.tlpConfidence)
    GroupBox5.Name = "fmeValues"
    GroupBox5.TabStop = False
    '
    'tlpConfidence
    '
    resources.ApplyResources(Me.tlpConfidence, "tlpConfidence")
    Me.tlpConfidence.Controls.Add(LblStatics12, 0, 0)
    Me.tlpConfidence.Controls.Add(Me.documentProgressBar, 1, 1)
    Me.tlpConfidence.Controls.Add(Me.batchProgressBar, 1, 0)
    Me.tlpConfidence.Controls.Add(LblStatics1, 0, 1)
    Me.tlpConfidence.Name = "tlpConfidence"
    '
    'LblStatics12
    '
    resources.ApplyResources(LblStatics12, "batchLabel")
    LblStatics12.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics12.Name = "batchLabel"
    '
    'documentProgressBar
    '
    resources.ApplyResources(Me.documentProgressBar, "documentProgressBar")
    Me.documentProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ApplicationStateBindingSource, "DocumentConfidence", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.documentProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ApplicationStateBindingSource, "DocumentConfidenceMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.documentProgressBar.Name = "documentProgressBar"
    '
    'batchProgressBar
    '
    resources.ApplyResources(Me.batchProgressBar, "batchProgressBar")
    Me.batchProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ApplicationStateBindingSource, "BatchConfidence", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.batchProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ApplicationStateBindingSource, "BatchConfidenceMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
    Me.batchProgressBar.Name = "batchProgressBar"
    '
    'LblStatics1
    '
    resources.ApplyResources(LblStatics1, "documentLabel")
    LblStatics1.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics1.Name = "documentLabel"
    '
    'GroupBox1
    '
    GroupBox1.Controls.Add(Me.tlpBatchInfo)
    resources.ApplyResources(GroupBox1, "fmeBatchInfo")
    GroupBox1.Name = "fmeBatchInfo"
    GroupBox1.TabStop = False
    '
    'tlpBatchInfo
    '
    resources.ApplyResources(Me.tlpBatchInfo, "tlpBatchInfo")
    Me.tlpBatchInfo.Controls.Add(label1, 0, 0)
    Me.tlpBatchInfo.Controls.Add(Me.txtBatchClass, 1, 1)
    Me.tlpBatchInfo.Controls.Add(LblStatics0, 0, 1)
    Me.tlpBatchInfo.Controls.Add(Me.txtBatchName, 1, 0)
    Me.tlpBatchInfo.Name = "tlpBatchInfo"
    '
    'txtBatchClass
    '
    resources.ApplyResources(Me.txtBatchClass, "txtBatchClass")
    Me.txtBatchClass.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtBatchClass.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "BatchClass", True))
    Me.txtBatchClass.Name = "txtBatchClass"
    Me.txtBatchClass.ReadOnly = True
    Me.txtBatchClass.TabStop = False
    '
    'LblStatics0
    '
    resources.ApplyResources(LblStatics0, "lblBatchClasstag")
    LblStatics0.Cursor = System.Windows.Forms.Cursors.Default
    LblStatics0.Name = "lblBatchClasstag"
    '
    'txtBatchName
    '
    resources.ApplyResources(Me.txtBatchName, "txtBatchName")
    Me.txtBatchName.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.txtBatchName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "BatchName", True))
    Me.txtBatchName.Name = "txtBatchName"
    Me.txtBatchName.ReadOnly = True
    Me.txtBatchName.TabStop = False
    '
    'mnuFile
    '
    mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenNextBatch, mnuFileDash1, Me.mnuExit})
    mnuFile.Name = "mnuFile"
    resources.ApplyResources(mnuFile, "mnuFile")
    '
    'mnuOpenNextBatch
    '
    Me.mnuOpenNextBatch.Name = "mnuOpenNextBatch"
    resources.ApplyResources(Me.mnuOpenNextBatch, "mnuOpenNextBatch")
    '
    'mnuFileDash1
    '
    mnuFileDash1.Name = "mnuFileDash1"
    resources.ApplyResources(mnuFileDash1, "mnuFileDash1")
    '
    'mnuExit
    '
    Me.mnuExit.Name = "mnuExit"
    resources.ApplyResources(Me.mnuExit, "mnuExit")
    '
    'mnuOptions
    '
    mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuLog})
    mnuOptions.Name = "mnuOptions"
    resources.ApplyResources(mnuOptions, "mnuOptions")
    '
    'mnuLog
    '
    mnuLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoScroll, Me.mnuLogging})
    mnuLog.Name = "mnuLog"
    resources.ApplyResources(mnuLog, "mnuLog")
    '
    'mnuAutoScroll
    '
    Me.mnuAutoScroll.CheckOnClick = True
    Me.mnuAutoScroll.Name = "mnuAutoScroll"
    resources.ApplyResources(Me.mnuAutoScroll, "mnuAutoScroll")
    '
    'mnuLogging
    '
    Me.mnuLogging.CheckOnClick = True
    Me.mnuLogging.Name = "mnuLogging"
    resources.ApplyResources(Me.mnuLogging, "mnuLogging")
    '
    'mainMenu
    '
    Me.mainMenu.BackColor = System.Drawing.SystemColors.Control
    Me.mainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {mnuFile, mnuOptions, Me.mnuHelp})
    resources.ApplyResources(Me.mainMenu, "mainMenu")
    Me.mainMenu.Name = "mainMenu"
    Me.mainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    '
    'mnuHelp
    '
    Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContents, Me.mnuHelpDash1, Me.mnuAbout})
    Me.mnuHelp.Name = "mnuHelp"
    resources.ApplyResources(Me.mnuHelp, "mnuHelp")
    '
    'mnuContents
    '
    Me.mnuContents.Name = "mnuContents"
    resources.ApplyResources(Me.mnuContents, "mnuContents")
    '
    'mnuHelpDash1
    '
    Me.mnuHelpDash1.Name = "mnuHelpDash1"
    resources.ApplyResources(Me.mnuHelpDash1, "mnuHelpDash1")
    '
    'mnuAbout
    '
    Me.mnuAbout.Name = "mnuAbout"
    resources.ApplyResources(Me.mnuAbout, "mnuAbout")
    '
    'statusStrip
    '
    Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLabel, Me.statusProgressBar})
    resources.ApplyResources(Me.statusStrip, "statusStrip")
    Me.statusStrip.Name = "statusStrip"
    '
    'statusLabel
    '
    Me.statusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.statusLabel.Name = "statusLabel"
    resources.ApplyResources(Me.statusLabel, "statusLabel")
    Me.statusLabel.Spring = True
    '
    'statusProgressBar
    '
    Me.statusProgressBar.Name = "statusProgressBar"
    resources.ApplyResources(Me.statusProgressBar, "statusProgressBar")
    '
    'frmAscent
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.statusStrip)
    Me.Controls.Add(GroupBox4)
    Me.Controls.Add(GroupBox3)
    Me.Controls.Add(GroupBox6)
    Me.Controls.Add(GroupBox5)
    Me.Controls.Add(GroupBox1)
    Me.Controls.Add(Me.mainMenu)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.MinimumSize = New System.Drawing.Size(661, 464)
    Me.Name = "frmAscent"
    GroupBox4.ResumeLayout(False)
    Me.tlpBatchDocProgress.ResumeLayout(False)
    Me.tlpBatchDocProgress.PerformLayout()
    CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tlpBatchPageProgress.ResumeLayout(False)
    Me.tlpBatchPageProgress.PerformLayout()
    GroupBox3.ResumeLayout(False)
    GroupBox6.ResumeLayout(False)
    Me.tlpDocInfo.ResumeLayout(False)
    Me.tlpDocInfo.PerformLayout()
    GroupBox5.ResumeLayout(False)
    Me.tlpConfidence.ResumeLayout(False)
    Me.tlpConfidence.PerformLayout()
    GroupBox1.ResumeLayout(False)
    Me.tlpBatchInfo.ResumeLayout(False)
    Me.tlpBatchInfo.PerformLayout()
    Me.mainMenu.ResumeLayout(False)
    Me.mainMenu.PerformLayout()
    Me.statusStrip.ResumeLayout(False)
    Me.statusStrip.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents lblDocTotal As System.Windows.Forms.Label
  Public WithEvents lblCurDoc As System.Windows.Forms.Label
  Public WithEvents lblDoc1 As System.Windows.Forms.Label
  Public WithEvents lblCurPage As System.Windows.Forms.Label
  Public WithEvents pageOfLabel As System.Windows.Forms.Label
  Public WithEvents lblPageTotal As System.Windows.Forms.Label
  Public WithEvents listLog As System.Windows.Forms.ListBox
  Public WithEvents mnuOpenNextBatch As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuAutoScroll As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuLogging As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuContents As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuHelpDash1 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mainMenu As System.Windows.Forms.MenuStrip

#End Region
  Friend WithEvents batchProgressBar As System.Windows.Forms.ProgressBar
  Friend WithEvents documentProgressBar As System.Windows.Forms.ProgressBar
  Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents statusLabel As Galtarix.UnattendedModules.ToolStripStatusLabel
  Friend WithEvents statusProgressBar As System.Windows.Forms.ToolStripProgressBar
  Friend WithEvents ApplicationStateBindingSource As System.Windows.Forms.BindingSource
  Friend WithEvents documentOfLabel As System.Windows.Forms.Label
  Friend WithEvents txtFormType As System.Windows.Forms.TextBox
  Friend WithEvents txtDocumentClass As System.Windows.Forms.TextBox
  Friend WithEvents txtBatchName As System.Windows.Forms.TextBox
  Friend WithEvents txtBatchClass As System.Windows.Forms.TextBox
  Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents tlpBatchInfo As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents tlpBatchPageProgress As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents tlpBatchDocProgress As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents tlpDocInfo As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents tlpConfidence As System.Windows.Forms.TableLayoutPanel
End Class
