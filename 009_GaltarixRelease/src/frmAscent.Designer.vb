<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAscent
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing And Not Me.IsDisposed Then
            ' Ensure that any pending limited resources are disposed.
            Dim oDisposer As Galtarix.LimitedResources.LimitedResourceDisposer = New Galtarix.LimitedResources.LimitedResourceDisposerClass()
            oDisposer.Dispose()
            Dim lParam As Integer = 0
            ' Notify CBC that we're exiting before any cleanup
            If Me.WindowHandle <> 0 Then
                PostMessage(Me.WindowHandle, Me.MessageNum, 0, lParam)
            End If

            ' Clean-up which calls dispose of limited resources.
            Galtarix.UnattendedModules.Utilities.CleanupSecurityBoost()
            If m_oSession IsNot Nothing Then m_oSession.Dispose()
            m_oImp.Dispose()
            m_oUserLogin.Dispose()

            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim fmeBatchInfo As System.Windows.Forms.GroupBox
        Dim fmeDocument As System.Windows.Forms.GroupBox
        Dim lblFormtag As System.Windows.Forms.Label
        Dim lblDoctag As System.Windows.Forms.Label
        Dim fmeBatchClass As System.Windows.Forms.GroupBox
        Dim fmeBatchProgress As System.Windows.Forms.GroupBox
        Dim fmeEventLog As System.Windows.Forms.GroupBox
        Dim lblDoc1 As System.Windows.Forms.Label
        Dim lblPage1 As System.Windows.Forms.Label
        Dim lblBatchClasstag As System.Windows.Forms.Label
        Dim mnuFile As System.Windows.Forms.ToolStripMenuItem
        Dim mnuFileDash1 As System.Windows.Forms.ToolStripSeparator
        Dim mnuOptions As System.Windows.Forms.ToolStripMenuItem
        Dim mnuLog As System.Windows.Forms.ToolStripMenuItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAscent))
        Dim lblBatchtag As System.Windows.Forms.Label
        Me.tlpBatchDocProgress = New System.Windows.Forms.TableLayoutPanel
        Me.documentOfLabel = New System.Windows.Forms.Label
        Me.lblCurDoc = New System.Windows.Forms.Label
        Me.ApplicationStateBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblDocTotal = New System.Windows.Forms.Label
        Me.tlpBatchPageProgress = New System.Windows.Forms.TableLayoutPanel
        Me.pageOfLabel = New System.Windows.Forms.Label
        Me.lblCurPage = New System.Windows.Forms.Label
        Me.lblPageTotal = New System.Windows.Forms.Label
        Me.pageProgressBar = New System.Windows.Forms.ProgressBar
        Me.listLog = New System.Windows.Forms.ListBox
        Me.tlpDocInfo = New System.Windows.Forms.TableLayoutPanel
        Me.txtFormType = New System.Windows.Forms.TextBox
        Me.txtDocumentClass = New System.Windows.Forms.TextBox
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
        Me.ascViewHelpProvider = New System.Windows.Forms.HelpProvider
        Me.statusStrip = New System.Windows.Forms.StatusStrip
        Me.statusLabel = New Galtarix.UnattendedModules.ToolStripStatusLabel
        Me.statusProgressBar = New System.Windows.Forms.ToolStripProgressBar
        lblBatchtag = New System.Windows.Forms.Label
        fmeBatchProgress = New System.Windows.Forms.GroupBox
        lblDoc1 = New System.Windows.Forms.Label
        lblPage1 = New System.Windows.Forms.Label
        fmeEventLog = New System.Windows.Forms.GroupBox
        fmeDocument = New System.Windows.Forms.GroupBox
        lblFormtag = New System.Windows.Forms.Label
        lblDoctag = New System.Windows.Forms.Label
        fmeBatchInfo = New System.Windows.Forms.GroupBox
        lblBatchClasstag = New System.Windows.Forms.Label
        mnuFile = New System.Windows.Forms.ToolStripMenuItem
        mnuFileDash1 = New System.Windows.Forms.ToolStripSeparator
        mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        mnuLog = New System.Windows.Forms.ToolStripMenuItem
        fmeBatchProgress.SuspendLayout()
        Me.tlpBatchDocProgress.SuspendLayout()
        CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpBatchPageProgress.SuspendLayout()
        fmeEventLog.SuspendLayout()
        fmeDocument.SuspendLayout()
        Me.tlpDocInfo.SuspendLayout()
        fmeBatchInfo.SuspendLayout()
        Me.tlpBatchInfo.SuspendLayout()
        Me.mainMenu.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBatchtag
        '
        resources.ApplyResources(lblBatchtag, "lblBatchtag")
        lblBatchtag.Cursor = System.Windows.Forms.Cursors.Default
        lblBatchtag.ForeColor = System.Drawing.SystemColors.ControlText
        lblBatchtag.Name = "lblBatchtag"
        '
        'fmeBatchProgress
        '
        resources.ApplyResources(fmeBatchProgress, "fmeBatchProgress")
        fmeBatchProgress.Controls.Add(Me.tlpBatchDocProgress)
        fmeBatchProgress.Controls.Add(Me.tlpBatchPageProgress)
        fmeBatchProgress.Controls.Add(Me.pageProgressBar)
        fmeBatchProgress.Name = "fmeBatchProgress"
        fmeBatchProgress.TabStop = False
        '
        'tlpBatchDocProgress
        '
        resources.ApplyResources(Me.tlpBatchDocProgress, "tlpBatchDocProgress")
        Me.tlpBatchDocProgress.Controls.Add(lblDoc1, 0, 0)
        Me.tlpBatchDocProgress.Controls.Add(Me.documentOfLabel, 2, 0)
        Me.tlpBatchDocProgress.Controls.Add(Me.lblCurDoc, 1, 0)
        Me.tlpBatchDocProgress.Controls.Add(Me.lblDocTotal, 3, 0)
        Me.tlpBatchDocProgress.Name = "tlpBatchDocProgress"
        '
        'lblDoc1
        '
        resources.ApplyResources(lblDoc1, "lblDoc1")
        lblDoc1.Cursor = System.Windows.Forms.Cursors.Default
        lblDoc1.Name = "lblDoc1"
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
        Me.tlpBatchPageProgress.Controls.Add(lblPage1, 0, 0)
        Me.tlpBatchPageProgress.Controls.Add(Me.pageOfLabel, 2, 0)
        Me.tlpBatchPageProgress.Controls.Add(Me.lblCurPage, 1, 0)
        Me.tlpBatchPageProgress.Controls.Add(Me.lblPageTotal, 3, 0)
        Me.tlpBatchPageProgress.Name = "tlpBatchPageProgress"
        '
        'lblPage1
        '
        resources.ApplyResources(lblPage1, "lblPage1")
        lblPage1.Cursor = System.Windows.Forms.Cursors.Default
        lblPage1.Name = "lblPage1"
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
        resources.ApplyResources(Me.pageProgressBar, "pageProgressBar")
        Me.pageProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ApplicationStateBindingSource, "PageCount", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.pageProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ApplicationStateBindingSource, "PageTotal", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.pageProgressBar.Name = "pageProgressBar"
        '
        'fmeEventLog
        '
        resources.ApplyResources(fmeEventLog, "fmeEventLog")
        fmeEventLog.Controls.Add(Me.listLog)
        fmeEventLog.Name = "fmeEventLog"
        fmeEventLog.TabStop = False
        '
        'listLog
        '
        resources.ApplyResources(Me.listLog, "listLog")
        Me.listLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.listLog.Name = "listLog"
        '
        'fmeDocument
        '
        resources.ApplyResources(fmeDocument, "fmeDocument")
        fmeDocument.Controls.Add(Me.tlpDocInfo)
        fmeDocument.Name = "fmeDocument"
        fmeDocument.TabStop = False
        '
        'tlpDocInfo
        '
        resources.ApplyResources(Me.tlpDocInfo, "tlpDocInfo")
        Me.tlpDocInfo.Controls.Add(lblFormtag, 0, 1)
        Me.tlpDocInfo.Controls.Add(Me.txtFormType, 1, 1)
        Me.tlpDocInfo.Controls.Add(Me.txtDocumentClass, 1, 0)
        Me.tlpDocInfo.Controls.Add(lblDoctag, 0, 0)
        Me.tlpDocInfo.Name = "tlpDocInfo"
        '
        'lblFormtag
        '
        resources.ApplyResources(lblFormtag, "lblFormtag")
        lblFormtag.Cursor = System.Windows.Forms.Cursors.Default
        lblFormtag.ForeColor = System.Drawing.SystemColors.ControlText
        lblFormtag.Name = "lblFormtag"
        '
        'txtFormType
        '
        resources.ApplyResources(Me.txtFormType, "txtFormType")
        Me.txtFormType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFormType.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "FormType", True))
        Me.txtFormType.Name = "txtFormType"
        Me.txtFormType.ReadOnly = True
        Me.ascViewHelpProvider.SetShowHelp(Me.txtFormType, CType(resources.GetObject("txtFormType.ShowHelp"), Boolean))
        Me.txtFormType.TabStop = False
        '
        'txtDocumentClass
        '
        resources.ApplyResources(Me.txtDocumentClass, "txtDocumentClass")
        Me.txtDocumentClass.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDocumentClass.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "DocumentClass", True))
        Me.txtDocumentClass.Name = "txtDocumentClass"
        Me.txtDocumentClass.ReadOnly = True
        Me.ascViewHelpProvider.SetShowHelp(Me.txtDocumentClass, CType(resources.GetObject("txtDocumentClass.ShowHelp"), Boolean))
        Me.txtDocumentClass.TabStop = False
        '
        'lblDoctag
        '
        resources.ApplyResources(lblDoctag, "lblDoctag")
        lblDoctag.Cursor = System.Windows.Forms.Cursors.Default
        lblDoctag.ForeColor = System.Drawing.SystemColors.ControlText
        lblDoctag.Name = "lblDoctag"
        '
        'fmeBatchInfo
        '
        fmeBatchInfo.Controls.Add(Me.tlpBatchInfo)
        resources.ApplyResources(fmeBatchInfo, "fmeBatchInfo")
        fmeBatchInfo.Name = "fmeBatchInfo"
        fmeBatchInfo.TabStop = False
        '
        'tlpBatchInfo
        '
        resources.ApplyResources(Me.tlpBatchInfo, "tlpBatchInfo")
        Me.tlpBatchInfo.Controls.Add(Me.txtBatchClass, 1, 1)
        Me.tlpBatchInfo.Controls.Add(lblBatchClasstag, 0, 1)
        Me.tlpBatchInfo.Controls.Add(lblBatchtag, 0, 0)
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
        Me.ascViewHelpProvider.SetShowHelp(Me.txtBatchClass, CType(resources.GetObject("txtBatchClass.ShowHelp"), Boolean))
        Me.txtBatchClass.TabStop = False
        '
        'lblBatchClasstag
        '
        resources.ApplyResources(lblBatchClasstag, "lblBatchClasstag")
        lblBatchClasstag.Cursor = System.Windows.Forms.Cursors.Default
        lblBatchClasstag.ForeColor = System.Drawing.SystemColors.ControlText
        lblBatchClasstag.Name = "lblBatchClasstag"
        '
        'txtBatchName
        '
        resources.ApplyResources(Me.txtBatchName, "txtBatchName")
        Me.txtBatchName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBatchName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "BatchName", True))
        Me.txtBatchName.Name = "txtBatchName"
        Me.txtBatchName.ReadOnly = True
        Me.ascViewHelpProvider.SetShowHelp(Me.txtBatchName, CType(resources.GetObject("txtBatchName.ShowHelp"), Boolean))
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
        Me.Controls.Add(fmeBatchProgress)
        Me.Controls.Add(fmeEventLog)
        Me.Controls.Add(fmeDocument)
        Me.Controls.Add(fmeBatchInfo)
        Me.Controls.Add(Me.mainMenu)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.MinimumSize = New System.Drawing.Size(653, 464)
        Me.Name = "frmAscent"
        fmeBatchProgress.ResumeLayout(False)
        Me.tlpBatchDocProgress.ResumeLayout(False)
        Me.tlpBatchDocProgress.PerformLayout()
        CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpBatchPageProgress.ResumeLayout(False)
        Me.tlpBatchPageProgress.PerformLayout()
        fmeEventLog.ResumeLayout(False)
        fmeDocument.ResumeLayout(False)
        Me.tlpDocInfo.ResumeLayout(False)
        Me.tlpDocInfo.PerformLayout()
        fmeBatchInfo.ResumeLayout(False)
        Me.tlpBatchInfo.ResumeLayout(False)
        Me.tlpBatchInfo.PerformLayout()
        Me.mainMenu.ResumeLayout(False)
        Me.mainMenu.PerformLayout()
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ascViewHelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents pageProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLabel As Galtarix.UnattendedModules.ToolStripStatusLabel
    Friend WithEvents statusProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ApplicationStateBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents documentOfLabel As System.Windows.Forms.Label
    Friend WithEvents pageOfLabel As System.Windows.Forms.Label
    Friend WithEvents txtFormType As System.Windows.Forms.TextBox
    Friend WithEvents txtBatchName As System.Windows.Forms.TextBox
    Friend WithEvents txtBatchClass As System.Windows.Forms.TextBox
    Friend WithEvents txtDocumentClass As System.Windows.Forms.TextBox
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlpDocInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchDocProgress As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchPageProgress As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblDocTotal As System.Windows.Forms.Label
    Public WithEvents lblCurDoc As System.Windows.Forms.Label
    Public WithEvents lblCurPage As System.Windows.Forms.Label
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
End Class
