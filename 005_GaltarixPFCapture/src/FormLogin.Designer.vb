<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmdChangePwd As Button
    Public WithEvents txtPassword As TextBox
    Public WithEvents txtUserID As TextBox
    Public WithEvents cmdCancel As Button
    Public WithEvents cmdOK As Button
    Public WithEvents lblPassword As Label
    Public WithEvents lblUserID As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogin))
        Me.cmdChangePwd = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.tlpCredential = New System.Windows.Forms.TableLayoutPanel()
        Me.chkRememberUserID = New System.Windows.Forms.CheckBox()
        Me.tlpCredential.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdChangePwd
        '
        resources.ApplyResources(Me.cmdChangePwd, "cmdChangePwd")
        Me.cmdChangePwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangePwd.Name = "cmdChangePwd"
        Me.cmdChangePwd.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Name = "txtPassword"
        '
        'txtUserID
        '
        Me.txtUserID.AcceptsReturn = True
        resources.ApplyResources(Me.txtUserID, "txtUserID")
        Me.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserID.Name = "txtUserID"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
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
        'tlpCredential
        '
        resources.ApplyResources(Me.tlpCredential, "tlpCredential")
        Me.tlpCredential.Controls.Add(Me.lblUserID, 0, 0)
        Me.tlpCredential.Controls.Add(Me.txtUserID, 1, 0)
        Me.tlpCredential.Controls.Add(Me.txtPassword, 1, 1)
        Me.tlpCredential.Controls.Add(Me.lblPassword, 0, 1)
        Me.tlpCredential.Name = "tlpCredential"
        '
        'chkRememberUserID
        '
        resources.ApplyResources(Me.chkRememberUserID, "chkRememberUserID")
        Me.chkRememberUserID.Name = "chkRememberUserID"
        Me.chkRememberUserID.UseVisualStyleBackColor = True
        '
        'FormLogin
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.chkRememberUserID)
        Me.Controls.Add(Me.tlpCredential)
        Me.Controls.Add(Me.cmdChangePwd)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogin"
        Me.tlpCredential.ResumeLayout(False)
        Me.tlpCredential.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpCredential As TableLayoutPanel
    Friend WithEvents chkRememberUserID As CheckBox
End Class
