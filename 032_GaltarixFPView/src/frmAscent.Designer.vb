<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAscent
    Inherits System.Windows.Forms.UserControl

#Region "Dispose OVerrides"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing And Not Me.IsDisposed Then
            Dim oDisposer As Galtarix.LimitedResources.ILimitedResourceDisposer = New Galtarix.LimitedResources.LimitedResourceDisposer()
            oDisposer.Dispose()

            ' If we started the application by supplying a Windows window, we
            ' must post that window to let it know that we have completed our task
            Dim lV As Integer = 0

            If WindowHandle() Then PostMessage(WindowHandle(), MessageNum, 0, lV)

            Utilities.CleanupSecurityBoost()
            If m_oSession IsNot Nothing Then
                m_oSession.Dispose()
            End If
            m_oUserLogin.Dispose()
            m_oImp.Dispose()

            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim fmeBatchProgress As System.Windows.Forms.GroupBox
        Dim lblDoc1 As System.Windows.Forms.Label
        Dim registrationProgressBar As System.Windows.Forms.ProgressBar
        Dim indexingProgressBar As System.Windows.Forms.ProgressBar
        Dim formIdLabel As System.Windows.Forms.Label
        Dim lblBatchtag As System.Windows.Forms.Label
        Dim pageRegistrationLabel As System.Windows.Forms.Label
        Dim lblPage1 As System.Windows.Forms.Label
        Dim formIdProgressBar As System.Windows.Forms.ProgressBar
        Dim indexingLabel As System.Windows.Forms.Label
        Dim fmeEventLog As System.Windows.Forms.GroupBox
        Dim fmeDocument As System.Windows.Forms.GroupBox
        Dim lblFormtag As System.Windows.Forms.Label
        Dim lblDoctag As System.Windows.Forms.Label
        Dim fmeValues As System.Windows.Forms.GroupBox
        Dim fmeBatchInfo As System.Windows.Forms.GroupBox
        Dim lblBatchClasstag As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAscent))
        Me.tlpBatchDocCount = New System.Windows.Forms.TableLayoutPanel()
        Me.documentOfLabel = New System.Windows.Forms.Label()
        Me.lblCurDoc = New System.Windows.Forms.Label()
        Me.ApplicationStateBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblDocTotal = New System.Windows.Forms.Label()
        Me.tlpBatchPageCount = New System.Windows.Forms.TableLayoutPanel()
        Me.pageOfLabel = New System.Windows.Forms.Label()
        Me.lblCurPage = New System.Windows.Forms.Label()
        Me.lblPageTotal = New System.Windows.Forms.Label()
        Me.pageProgressBar = New System.Windows.Forms.ProgressBar()
        Me.listLog = New System.Windows.Forms.ListBox()
        Me.tlpDocInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDocumentClass = New System.Windows.Forms.TextBox()
        Me.txtFormType = New System.Windows.Forms.TextBox()
        Me.tlpDocConfidence = New System.Windows.Forms.TableLayoutPanel()
        Me.ConfidenceBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tlpBatchInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.txtBatchName = New System.Windows.Forms.TextBox()
        Me.txtBatchClass = New System.Windows.Forms.TextBox()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.mainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenNextBatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDash1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoScroll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogging = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpDash1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.statusStrip = New System.Windows.Forms.StatusStrip()
        Me.statusLabel = New Galtarix.UnattendedModules.ToolStripStatusLabel()
        lblBatchtag = New System.Windows.Forms.Label()
        fmeBatchProgress = New System.Windows.Forms.GroupBox()
        lblDoc1 = New System.Windows.Forms.Label()
        lblPage1 = New System.Windows.Forms.Label()
        fmeEventLog = New System.Windows.Forms.GroupBox()
        fmeDocument = New System.Windows.Forms.GroupBox()
        lblFormtag = New System.Windows.Forms.Label()
        lblDoctag = New System.Windows.Forms.Label()
        fmeValues = New System.Windows.Forms.GroupBox()
        Dim separationLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label()
        indexingProgressBar = New System.Windows.Forms.ProgressBar()
        formIdLabel = New System.Windows.Forms.Label()
        registrationProgressBar = New System.Windows.Forms.ProgressBar()
        pageRegistrationLabel = New System.Windows.Forms.Label()
        formIdProgressBar = New System.Windows.Forms.ProgressBar()
        indexingLabel = New System.Windows.Forms.Label()
        Dim separationProgressBar As System.Windows.Forms.ProgressBar = New System.Windows.Forms.ProgressBar()
        fmeBatchInfo = New System.Windows.Forms.GroupBox()
        lblBatchClasstag = New System.Windows.Forms.Label()
        fmeBatchProgress.SuspendLayout()
        Me.tlpBatchDocCount.SuspendLayout()
        CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpBatchPageCount.SuspendLayout()
        fmeEventLog.SuspendLayout()
        fmeDocument.SuspendLayout()
        Me.tlpDocInfo.SuspendLayout()
        fmeValues.SuspendLayout()
        Me.tlpDocConfidence.SuspendLayout()
        CType(Me.ConfidenceBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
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
        lblBatchtag.Name = "lblBatchtag"
        '
        'fmeBatchProgress
        '
        resources.ApplyResources(fmeBatchProgress, "fmeBatchProgress")
        fmeBatchProgress.Controls.Add(Me.tlpBatchDocCount)
        fmeBatchProgress.Controls.Add(Me.tlpBatchPageCount)
        fmeBatchProgress.Controls.Add(Me.pageProgressBar)
        fmeBatchProgress.Name = "fmeBatchProgress"
        fmeBatchProgress.TabStop = False
        '
        'tlpBatchDocCount
        '
        resources.ApplyResources(Me.tlpBatchDocCount, "tlpBatchDocCount")
        Me.tlpBatchDocCount.Controls.Add(lblDoc1, 0, 0)
        Me.tlpBatchDocCount.Controls.Add(Me.documentOfLabel, 2, 0)
        Me.tlpBatchDocCount.Controls.Add(Me.lblCurDoc, 1, 0)
        Me.tlpBatchDocCount.Controls.Add(Me.lblDocTotal, 3, 0)
        Me.tlpBatchDocCount.Name = "tlpBatchDocCount"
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
        'tlpBatchPageCount
        '
        resources.ApplyResources(Me.tlpBatchPageCount, "tlpBatchPageCount")
        Me.tlpBatchPageCount.Controls.Add(lblPage1, 0, 0)
        Me.tlpBatchPageCount.Controls.Add(Me.pageOfLabel, 2, 0)
        Me.tlpBatchPageCount.Controls.Add(Me.lblCurPage, 1, 0)
        Me.tlpBatchPageCount.Controls.Add(Me.lblPageTotal, 3, 0)
        Me.tlpBatchPageCount.Name = "tlpBatchPageCount"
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
        fmeDocument.Controls.Add(Me.tlpDocInfo)
        resources.ApplyResources(fmeDocument, "fmeDocument")
        fmeDocument.Name = "fmeDocument"
        fmeDocument.TabStop = False
        '
        'tlpDocInfo
        '
        resources.ApplyResources(Me.tlpDocInfo, "tlpDocInfo")
        Me.tlpDocInfo.Controls.Add(lblFormtag, 0, 1)
        Me.tlpDocInfo.Controls.Add(Me.txtDocumentClass, 1, 0)
        Me.tlpDocInfo.Controls.Add(Me.txtFormType, 1, 1)
        Me.tlpDocInfo.Controls.Add(lblDoctag, 0, 0)
        Me.tlpDocInfo.Name = "tlpDocInfo"
        '
        'lblFormtag
        '
        resources.ApplyResources(lblFormtag, "lblFormtag")
        lblFormtag.Cursor = System.Windows.Forms.Cursors.Default
        lblFormtag.Name = "lblFormtag"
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
        'txtFormType
        '
        resources.ApplyResources(Me.txtFormType, "txtFormType")
        Me.txtFormType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFormType.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ApplicationStateBindingSource, "FormType", True))
        Me.txtFormType.Name = "txtFormType"
        Me.txtFormType.ReadOnly = True
        Me.txtFormType.TabStop = False
        '
        'lblDoctag
        '
        resources.ApplyResources(lblDoctag, "lblDoctag")
        lblDoctag.Cursor = System.Windows.Forms.Cursors.Default
        lblDoctag.Name = "lblDoctag"
        '
        'fmeValues
        '
        resources.ApplyResources(fmeValues, "fmeValues")
        fmeValues.Controls.Add(Me.tlpDocConfidence)
        fmeValues.Name = "fmeValues"
        fmeValues.TabStop = False
        '
        'tlpDocConfidence
        '
        resources.ApplyResources(Me.tlpDocConfidence, "tlpDocConfidence")
        Me.tlpDocConfidence.Controls.Add(separationLabel, 0, 0)
        Me.tlpDocConfidence.Controls.Add(indexingProgressBar, 1, 3)
        Me.tlpDocConfidence.Controls.Add(formIdLabel, 0, 1)
        Me.tlpDocConfidence.Controls.Add(registrationProgressBar, 1, 2)
        Me.tlpDocConfidence.Controls.Add(pageRegistrationLabel, 0, 2)
        Me.tlpDocConfidence.Controls.Add(formIdProgressBar, 1, 1)
        Me.tlpDocConfidence.Controls.Add(indexingLabel, 0, 3)
        Me.tlpDocConfidence.Controls.Add(separationProgressBar, 1, 0)
        Me.tlpDocConfidence.Name = "tlpDocConfidence"
        '
        'separationLabel
        '
        resources.ApplyResources(separationLabel, "separationLabel")
        separationLabel.Cursor = System.Windows.Forms.Cursors.Default
        separationLabel.Name = "separationLabel"
        '
        'indexingProgressBar
        '
        resources.ApplyResources(indexingProgressBar, "indexingProgressBar")
        indexingProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ConfidenceBindingSource, "Indexing", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        indexingProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ConfidenceBindingSource, "IndexingMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        indexingProgressBar.Name = "indexingProgressBar"
        '
        'ConfidenceBindingSource
        '
        Me.ConfidenceBindingSource.DataSource = GetType(ConfidenceState)
        '
        'formIdLabel
        '
        resources.ApplyResources(formIdLabel, "formIdLabel")
        formIdLabel.Cursor = System.Windows.Forms.Cursors.Default
        formIdLabel.Name = "formIdLabel"
        '
        'registrationProgressBar
        '
        resources.ApplyResources(registrationProgressBar, "registrationProgressBar")
        registrationProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ConfidenceBindingSource, "PageRegistration", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        registrationProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ConfidenceBindingSource, "PageRegistrationMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        registrationProgressBar.Name = "registrationProgressBar"
        '
        'pageRegistrationLabel
        '
        resources.ApplyResources(pageRegistrationLabel, "pageRegistrationLabel")
        pageRegistrationLabel.Cursor = System.Windows.Forms.Cursors.Default
        pageRegistrationLabel.Name = "pageRegistrationLabel"
        '
        'formIdProgressBar
        '
        resources.ApplyResources(formIdProgressBar, "formIdProgressBar")
        formIdProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ConfidenceBindingSource, "FormIdentification", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        formIdProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ConfidenceBindingSource, "FormIdentificationMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        formIdProgressBar.Name = "formIdProgressBar"
        '
        'indexingLabel
        '
        resources.ApplyResources(indexingLabel, "indexingLabel")
        indexingLabel.Cursor = System.Windows.Forms.Cursors.Default
        indexingLabel.Name = "indexingLabel"
        '
        'separationProgressBar
        '
        resources.ApplyResources(separationProgressBar, "separationProgressBar")
        separationProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.ConfidenceBindingSource, "DocumentSeparation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        separationProgressBar.DataBindings.Add(New System.Windows.Forms.Binding("Maximum", Me.ConfidenceBindingSource, "DocumentSeparationMax", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        separationProgressBar.Name = "separationProgressBar"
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
        Me.tlpBatchInfo.Controls.Add(Me.txtBatchName, 1, 0)
        Me.tlpBatchInfo.Controls.Add(lblBatchClasstag, 0, 1)
        Me.tlpBatchInfo.Controls.Add(lblBatchtag, 0, 0)
        Me.tlpBatchInfo.Controls.Add(Me.txtBatchClass, 1, 1)
        Me.tlpBatchInfo.Name = "tlpBatchInfo"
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
        'lblBatchClasstag
        '
        resources.ApplyResources(lblBatchClasstag, "lblBatchClasstag")
        lblBatchClasstag.Cursor = System.Windows.Forms.Cursors.Default
        lblBatchClasstag.Name = "lblBatchClasstag"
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
        'mainMenu
        '
        Me.mainMenu.BackColor = System.Drawing.SystemColors.Control
        Me.mainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOptions, Me.mnuHelp})
        resources.ApplyResources(Me.mainMenu, "mainMenu")
        Me.mainMenu.Name = "mainMenu"
        Me.mainMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenNextBatch, Me.mnuFileDash1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        '
        'mnuOpenNextBatch
        '
        Me.mnuOpenNextBatch.Name = "mnuOpenNextBatch"
        resources.ApplyResources(Me.mnuOpenNextBatch, "mnuOpenNextBatch")
        '
        'mnuFileDash1
        '
        Me.mnuFileDash1.Name = "mnuFileDash1"
        resources.ApplyResources(Me.mnuFileDash1, "mnuFileDash1")
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLog})
        Me.mnuOptions.Name = "mnuOptions"
        resources.ApplyResources(Me.mnuOptions, "mnuOptions")
        '
        'mnuLog
        '
        Me.mnuLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoScroll, Me.mnuLogging})
        Me.mnuLog.Name = "mnuLog"
        resources.ApplyResources(Me.mnuLog, "mnuLog")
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
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLabel})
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
        'frmAscent
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.statusStrip)
        Me.Controls.Add(fmeBatchProgress)
        Me.Controls.Add(fmeEventLog)
        Me.Controls.Add(fmeDocument)
        Me.Controls.Add(fmeValues)
        Me.Controls.Add(fmeBatchInfo)
        Me.Controls.Add(Me.mainMenu)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.MinimumSize = New System.Drawing.Size(661, 464)
        Me.Name = "frmAscent"
        fmeBatchProgress.ResumeLayout(False)
        Me.tlpBatchDocCount.ResumeLayout(False)
        Me.tlpBatchDocCount.PerformLayout()
        CType(Me.ApplicationStateBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpBatchPageCount.ResumeLayout(False)
        Me.tlpBatchPageCount.PerformLayout()
        fmeEventLog.ResumeLayout(False)
        fmeDocument.ResumeLayout(False)
        Me.tlpDocInfo.ResumeLayout(False)
        Me.tlpDocInfo.PerformLayout()
        fmeValues.ResumeLayout(False)
        Me.tlpDocConfidence.ResumeLayout(False)
        Me.tlpDocConfidence.PerformLayout()
        CType(Me.ConfidenceBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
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

    Friend WithEvents pageProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLabel As Galtarix.UnattendedModules.ToolStripStatusLabel
    Friend WithEvents ApplicationStateBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents documentOfLabel As System.Windows.Forms.Label
    Friend WithEvents pageOfLabel As System.Windows.Forms.Label
    Friend WithEvents ConfidenceBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents txtBatchName As System.Windows.Forms.TextBox
    Friend WithEvents txtFormType As System.Windows.Forms.TextBox
    Friend WithEvents txtDocumentClass As System.Windows.Forms.TextBox
    Friend WithEvents txtBatchClass As System.Windows.Forms.TextBox
    Friend WithEvents tlpDocConfidence As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpDocInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchPageCount As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpBatchDocCount As System.Windows.Forms.TableLayoutPanel

    Public WithEvents lblDocTotal As System.Windows.Forms.Label
    Public WithEvents lblCurDoc As System.Windows.Forms.Label
    Public WithEvents lblCurPage As System.Windows.Forms.Label
    Public WithEvents lblPageTotal As System.Windows.Forms.Label
    Public WithEvents listLog As System.Windows.Forms.ListBox
    Public WithEvents mnuOpenNextBatch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileDash1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAutoScroll As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLogging As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLog As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpDash1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mainMenu As System.Windows.Forms.MenuStrip
    Public toolTip As System.Windows.Forms.ToolTip

End Class
