<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEnableUserProfiles
#Region "Windows Form Designer generated code "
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
    Public WithEvents btnHelp As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents cboUserID As System.Windows.Forms.ComboBox
    Public WithEvents txtPassword As System.Windows.Forms.TextBox
    Public WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents lblUserID As System.Windows.Forms.Label
    Public WithEvents lblMsg2 As System.Windows.Forms.Label
    Public WithEvents lblMsg1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEnableUserProfiles))
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cboUserID = New System.Windows.Forms.ComboBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.lblMsg2 = New System.Windows.Forms.Label()
        Me.lblMsg1 = New System.Windows.Forms.Label()
        Me.tlpCredential = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpCredential.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cboUserID
        '
        resources.ApplyResources(Me.cboUserID, "cboUserID")
        Me.cboUserID.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUserID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserID.Name = "cboUserID"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Name = "txtPassword"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Name = "lblPassword"
        '
        'lblUserID
        '
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        Me.lblUserID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserID.Name = "lblUserID"
        '
        'lblMsg2
        '
        Me.lblMsg2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblMsg2, "lblMsg2")
        Me.lblMsg2.Name = "lblMsg2"
        '
        'lblMsg1
        '
        Me.lblMsg1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblMsg1, "lblMsg1")
        Me.lblMsg1.Name = "lblMsg1"
        '
        'tlpCredential
        '
        resources.ApplyResources(Me.tlpCredential, "tlpCredential")
        Me.tlpCredential.Controls.Add(Me.cboUserID, 1, 0)
        Me.tlpCredential.Controls.Add(Me.txtPassword, 1, 1)
        Me.tlpCredential.Controls.Add(Me.lblUserID, 0, 0)
        Me.tlpCredential.Controls.Add(Me.lblPassword, 0, 1)
        Me.tlpCredential.Name = "tlpCredential"
        '
        'FormEnableUserProfiles
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.tlpCredential)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblMsg2)
        Me.Controls.Add(Me.lblMsg1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEnableUserProfiles"
        Me.ShowInTaskbar = False
        Me.tlpCredential.ResumeLayout(False)
        Me.tlpCredential.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpCredential As TableLayoutPanel
#End Region
End Class
