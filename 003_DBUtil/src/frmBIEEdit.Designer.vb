<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBIEEdit
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents btnHelp As System.Windows.Forms.Button
	Public WithEvents btnBrowsePDF As System.Windows.Forms.Button
	Public WithEvents txtPDFDir As System.Windows.Forms.TextBox
	Public WithEvents lblRelDirPDF As System.Windows.Forms.Label
	Public WithEvents FramePFFFiles As System.Windows.Forms.GroupBox
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents DCCombo As System.Windows.Forms.ComboBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnApply As System.Windows.Forms.Button
	Public WithEvents txtConnStr As System.Windows.Forms.TextBox
	Public WithEvents txtTxtDir As System.Windows.Forms.TextBox
	Public WithEvents btnBrowseOCR As System.Windows.Forms.Button
	Public WithEvents lblRelDirOCR As System.Windows.Forms.Label
	Public WithEvents FrameOCRFT As System.Windows.Forms.GroupBox
	Public WithEvents txtRelDir As System.Windows.Forms.TextBox
	Public WithEvents btnBrowseImg As System.Windows.Forms.Button
	Public WithEvents lblRelDirImg As System.Windows.Forms.Label
	Public WithEvents FrameImageFiles As System.Windows.Forms.GroupBox
	Public WithEvents lblDocClass As System.Windows.Forms.Label
	Public WithEvents lblCurrBatchClass As System.Windows.Forms.Label
	Public WithEvents lblConnStr As System.Windows.Forms.Label
	Public WithEvents lblBatchClass As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBIEEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.FramePFFFiles = New System.Windows.Forms.GroupBox()
        Me.tlpPDFInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.btnBrowsePDF = New System.Windows.Forms.Button()
        Me.lblRelDirPDF = New System.Windows.Forms.Label()
        Me.txtPDFDir = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.DCCombo = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.txtConnStr = New System.Windows.Forms.TextBox()
        Me.FrameOCRFT = New System.Windows.Forms.GroupBox()
        Me.tlpOCRInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.btnBrowseOCR = New System.Windows.Forms.Button()
        Me.lblRelDirOCR = New System.Windows.Forms.Label()
        Me.txtTxtDir = New System.Windows.Forms.TextBox()
        Me.FrameImageFiles = New System.Windows.Forms.GroupBox()
        Me.tlpImageInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRelDirImg = New System.Windows.Forms.Label()
        Me.btnBrowseImg = New System.Windows.Forms.Button()
        Me.txtRelDir = New System.Windows.Forms.TextBox()
        Me.lblDocClass = New System.Windows.Forms.Label()
        Me.lblCurrBatchClass = New System.Windows.Forms.Label()
        Me.lblConnStr = New System.Windows.Forms.Label()
        Me.lblBatchClass = New System.Windows.Forms.Label()
        Me.tlpBatchInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.FramePFFFiles.SuspendLayout()
        Me.tlpPDFInfo.SuspendLayout()
        Me.FrameOCRFT.SuspendLayout()
        Me.tlpOCRInfo.SuspendLayout()
        Me.FrameImageFiles.SuspendLayout()
        Me.tlpImageInfo.SuspendLayout()
        Me.tlpBatchInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Control
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'FramePFFFiles
        '
        resources.ApplyResources(Me.FramePFFFiles, "FramePFFFiles")
        Me.FramePFFFiles.BackColor = System.Drawing.SystemColors.Control
        Me.FramePFFFiles.Controls.Add(Me.tlpPDFInfo)
        Me.FramePFFFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FramePFFFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FramePFFFiles.Name = "FramePFFFiles"
        Me.FramePFFFiles.TabStop = False
        '
        'tlpPDFInfo
        '
        resources.ApplyResources(Me.tlpPDFInfo, "tlpPDFInfo")
        Me.tlpPDFInfo.Controls.Add(Me.btnBrowsePDF, 2, 0)
        Me.tlpPDFInfo.Controls.Add(Me.lblRelDirPDF, 0, 0)
        Me.tlpPDFInfo.Controls.Add(Me.txtPDFDir, 1, 0)
        Me.tlpPDFInfo.Name = "tlpPDFInfo"
        '
        'btnBrowsePDF
        '
        resources.ApplyResources(Me.btnBrowsePDF, "btnBrowsePDF")
        Me.btnBrowsePDF.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowsePDF.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowsePDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowsePDF.Name = "btnBrowsePDF"
        Me.btnBrowsePDF.UseVisualStyleBackColor = True
        '
        'lblRelDirPDF
        '
        resources.ApplyResources(Me.lblRelDirPDF, "lblRelDirPDF")
        Me.lblRelDirPDF.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelDirPDF.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelDirPDF.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelDirPDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelDirPDF.Name = "lblRelDirPDF"
        '
        'txtPDFDir
        '
        Me.txtPDFDir.AcceptsReturn = True
        resources.ApplyResources(Me.txtPDFDir, "txtPDFDir")
        Me.txtPDFDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtPDFDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPDFDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPDFDir.Name = "txtPDFDir"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'DCCombo
        '
        resources.ApplyResources(Me.DCCombo, "DCCombo")
        Me.DCCombo.BackColor = System.Drawing.SystemColors.Window
        Me.DCCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.DCCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DCCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DCCombo.Name = "DCCombo"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.SystemColors.Control
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'txtConnStr
        '
        Me.txtConnStr.AcceptsReturn = True
        resources.ApplyResources(Me.txtConnStr, "txtConnStr")
        Me.txtConnStr.BackColor = System.Drawing.SystemColors.Window
        Me.txtConnStr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConnStr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConnStr.Name = "txtConnStr"
        '
        'FrameOCRFT
        '
        resources.ApplyResources(Me.FrameOCRFT, "FrameOCRFT")
        Me.FrameOCRFT.BackColor = System.Drawing.SystemColors.Control
        Me.FrameOCRFT.Controls.Add(Me.tlpOCRInfo)
        Me.FrameOCRFT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FrameOCRFT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameOCRFT.Name = "FrameOCRFT"
        Me.FrameOCRFT.TabStop = False
        '
        'tlpOCRInfo
        '
        resources.ApplyResources(Me.tlpOCRInfo, "tlpOCRInfo")
        Me.tlpOCRInfo.Controls.Add(Me.btnBrowseOCR, 2, 0)
        Me.tlpOCRInfo.Controls.Add(Me.lblRelDirOCR, 0, 0)
        Me.tlpOCRInfo.Controls.Add(Me.txtTxtDir, 1, 0)
        Me.tlpOCRInfo.Name = "tlpOCRInfo"
        '
        'btnBrowseOCR
        '
        resources.ApplyResources(Me.btnBrowseOCR, "btnBrowseOCR")
        Me.btnBrowseOCR.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseOCR.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowseOCR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowseOCR.Name = "btnBrowseOCR"
        Me.btnBrowseOCR.UseVisualStyleBackColor = True
        '
        'lblRelDirOCR
        '
        resources.ApplyResources(Me.lblRelDirOCR, "lblRelDirOCR")
        Me.lblRelDirOCR.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelDirOCR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelDirOCR.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelDirOCR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelDirOCR.Name = "lblRelDirOCR"
        '
        'txtTxtDir
        '
        Me.txtTxtDir.AcceptsReturn = True
        resources.ApplyResources(Me.txtTxtDir, "txtTxtDir")
        Me.txtTxtDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtTxtDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTxtDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTxtDir.Name = "txtTxtDir"
        '
        'FrameImageFiles
        '
        resources.ApplyResources(Me.FrameImageFiles, "FrameImageFiles")
        Me.FrameImageFiles.BackColor = System.Drawing.SystemColors.Control
        Me.FrameImageFiles.Controls.Add(Me.tlpImageInfo)
        Me.FrameImageFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FrameImageFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameImageFiles.Name = "FrameImageFiles"
        Me.FrameImageFiles.TabStop = False
        '
        'tlpImageInfo
        '
        resources.ApplyResources(Me.tlpImageInfo, "tlpImageInfo")
        Me.tlpImageInfo.Controls.Add(Me.lblRelDirImg, 0, 0)
        Me.tlpImageInfo.Controls.Add(Me.btnBrowseImg, 2, 0)
        Me.tlpImageInfo.Controls.Add(Me.txtRelDir, 1, 0)
        Me.tlpImageInfo.Name = "tlpImageInfo"
        '
        'lblRelDirImg
        '
        resources.ApplyResources(Me.lblRelDirImg, "lblRelDirImg")
        Me.lblRelDirImg.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelDirImg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRelDirImg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRelDirImg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelDirImg.Name = "lblRelDirImg"
        '
        'btnBrowseImg
        '
        resources.ApplyResources(Me.btnBrowseImg, "btnBrowseImg")
        Me.btnBrowseImg.BackColor = System.Drawing.SystemColors.Control
        Me.btnBrowseImg.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBrowseImg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBrowseImg.Name = "btnBrowseImg"
        Me.btnBrowseImg.UseVisualStyleBackColor = True
        '
        'txtRelDir
        '
        Me.txtRelDir.AcceptsReturn = True
        resources.ApplyResources(Me.txtRelDir, "txtRelDir")
        Me.txtRelDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtRelDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRelDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRelDir.Name = "txtRelDir"
        '
        'lblDocClass
        '
        resources.ApplyResources(Me.lblDocClass, "lblDocClass")
        Me.lblDocClass.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDocClass.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblDocClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocClass.Name = "lblDocClass"
        '
        'lblCurrBatchClass
        '
        resources.ApplyResources(Me.lblCurrBatchClass, "lblCurrBatchClass")
        Me.lblCurrBatchClass.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrBatchClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrBatchClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrBatchClass.Name = "lblCurrBatchClass"
        '
        'lblConnStr
        '
        resources.ApplyResources(Me.lblConnStr, "lblConnStr")
        Me.lblConnStr.BackColor = System.Drawing.SystemColors.Control
        Me.lblConnStr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConnStr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblConnStr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConnStr.Name = "lblConnStr"
        '
        'lblBatchClass
        '
        resources.ApplyResources(Me.lblBatchClass, "lblBatchClass")
        Me.lblBatchClass.BackColor = System.Drawing.SystemColors.Control
        Me.lblBatchClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBatchClass.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBatchClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBatchClass.Name = "lblBatchClass"
        '
        'tlpBatchInfo
        '
        resources.ApplyResources(Me.tlpBatchInfo, "tlpBatchInfo")
        Me.tlpBatchInfo.Controls.Add(Me.DCCombo, 1, 1)
        Me.tlpBatchInfo.Controls.Add(Me.lblDocClass, 0, 1)
        Me.tlpBatchInfo.Controls.Add(Me.lblBatchClass, 0, 0)
        Me.tlpBatchInfo.Controls.Add(Me.lblConnStr, 0, 2)
        Me.tlpBatchInfo.Controls.Add(Me.lblCurrBatchClass, 1, 0)
        Me.tlpBatchInfo.Controls.Add(Me.txtConnStr, 1, 2)
        Me.tlpBatchInfo.Name = "tlpBatchInfo"
        '
        'frmBIEEdit
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpBatchInfo)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.FramePFFFiles)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.FrameOCRFT)
        Me.Controls.Add(Me.FrameImageFiles)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBIEEdit"
        Me.ShowInTaskbar = False
        Me.FramePFFFiles.ResumeLayout(False)
        Me.tlpPDFInfo.ResumeLayout(False)
        Me.tlpPDFInfo.PerformLayout()
        Me.FrameOCRFT.ResumeLayout(False)
        Me.tlpOCRInfo.ResumeLayout(False)
        Me.tlpOCRInfo.PerformLayout()
        Me.FrameImageFiles.ResumeLayout(False)
        Me.tlpImageInfo.ResumeLayout(False)
        Me.tlpImageInfo.PerformLayout()
        Me.tlpBatchInfo.ResumeLayout(False)
        Me.tlpBatchInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tlpBatchInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpOCRInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpImageInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpPDFInfo As System.Windows.Forms.TableLayoutPanel
#End Region
End Class
