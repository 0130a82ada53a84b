Imports Galtarix.RENLETEC.Forms.KfxFormResourceManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChangePsw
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
    Private components As System.ComponentModel.IContainer
    Public WithEvents txtConfirmPwd As System.Windows.Forms.TextBox
    Public WithEvents txtNewPwd As System.Windows.Forms.TextBox
    Public WithEvents txtOldPwd As System.Windows.Forms.TextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblUserNameText As System.Windows.Forms.Label
    Public WithEvents lblUserName As System.Windows.Forms.Label
    Public WithEvents lblUserIDText As System.Windows.Forms.Label
    Public WithEvents lblUserID As System.Windows.Forms.Label
    Public WithEvents lblOldPwd As System.Windows.Forms.Label
    Public WithEvents lblNewPwd As System.Windows.Forms.Label
    Public WithEvents lblConfirmPwd As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChangePsw))
        Me.txtConfirmPwd = New System.Windows.Forms.TextBox()
        Me.txtNewPwd = New System.Windows.Forms.TextBox()
        Me.txtOldPwd = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblUserNameText = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblUserIDText = New System.Windows.Forms.Label()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.lblOldPwd = New System.Windows.Forms.Label()
        Me.lblNewPwd = New System.Windows.Forms.Label()
        Me.lblConfirmPwd = New System.Windows.Forms.Label()
        Me.tlpPromptPassword = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpIdAndName = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPromptPassword.SuspendLayout()
        Me.tlpIdAndName.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtConfirmPwd
        '
        Me.txtConfirmPwd.AcceptsReturn = True
        resources.ApplyResources(Me.txtConfirmPwd, "txtConfirmPwd")
        Me.txtConfirmPwd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConfirmPwd.Name = "txtConfirmPwd"
        '
        'txtNewPwd
        '
        Me.txtNewPwd.AcceptsReturn = True
        resources.ApplyResources(Me.txtNewPwd, "txtNewPwd")
        Me.txtNewPwd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewPwd.Name = "txtNewPwd"
        '
        'txtOldPwd
        '
        Me.txtOldPwd.AcceptsReturn = True
        resources.ApplyResources(Me.txtOldPwd, "txtOldPwd")
        Me.txtOldPwd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOldPwd.Name = "txtOldPwd"
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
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
        'lblUserNameText
        '
        resources.ApplyResources(Me.lblUserNameText, "lblUserNameText")
        Me.lblUserNameText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserNameText.Name = "lblUserNameText"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.Name = "lblUserName"
        '
        'lblUserIDText
        '
        resources.ApplyResources(Me.lblUserIDText, "lblUserIDText")
        Me.lblUserIDText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserIDText.Name = "lblUserIDText"
        '
        'lblUserID
        '
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        Me.lblUserID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserID.Name = "lblUserID"
        '
        'lblOldPwd
        '
        resources.ApplyResources(Me.lblOldPwd, "lblOldPwd")
        Me.lblOldPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOldPwd.Name = "lblOldPwd"
        '
        'lblNewPwd
        '
        resources.ApplyResources(Me.lblNewPwd, "lblNewPwd")
        Me.lblNewPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNewPwd.Name = "lblNewPwd"
        '
        'lblConfirmPwd
        '
        resources.ApplyResources(Me.lblConfirmPwd, "lblConfirmPwd")
        Me.lblConfirmPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConfirmPwd.Name = "lblConfirmPwd"
        '
        'tlpPromptPassword
        '
        resources.ApplyResources(Me.tlpPromptPassword, "tlpPromptPassword")
        Me.tlpPromptPassword.Controls.Add(Me.lblOldPwd, 0, 0)
        Me.tlpPromptPassword.Controls.Add(Me.txtConfirmPwd, 1, 2)
        Me.tlpPromptPassword.Controls.Add(Me.txtOldPwd, 1, 0)
        Me.tlpPromptPassword.Controls.Add(Me.txtNewPwd, 1, 1)
        Me.tlpPromptPassword.Controls.Add(Me.lblNewPwd, 0, 1)
        Me.tlpPromptPassword.Controls.Add(Me.lblConfirmPwd, 0, 2)
        Me.tlpPromptPassword.Name = "tlpPromptPassword"
        '
        'tlpIdAndName
        '
        resources.ApplyResources(Me.tlpIdAndName, "tlpIdAndName")
        Me.tlpIdAndName.Controls.Add(Me.lblUserID, 0, 0)
        Me.tlpIdAndName.Controls.Add(Me.lblUserIDText, 1, 0)
        Me.tlpIdAndName.Controls.Add(Me.lblUserName, 0, 1)
        Me.tlpIdAndName.Controls.Add(Me.lblUserNameText, 1, 1)
        Me.tlpIdAndName.Name = "tlpIdAndName"
        '
        'FormChangePsw
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.tlpIdAndName)
        Me.Controls.Add(Me.tlpPromptPassword)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChangePsw"
        Me.tlpPromptPassword.ResumeLayout(false)
        Me.tlpPromptPassword.PerformLayout
        Me.tlpIdAndName.ResumeLayout(false)
        Me.tlpIdAndName.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents tlpPromptPassword As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpIdAndName As System.Windows.Forms.TableLayoutPanel
End Class
