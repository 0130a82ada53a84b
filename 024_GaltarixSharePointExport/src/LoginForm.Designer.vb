<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
    Inherits Galtarix.SharePoint.Connector.UI.Forms.ConnectorForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents usernameLabel As System.Windows.Forms.Label
    Friend WithEvents passwordLabel As System.Windows.Forms.Label
    Friend WithEvents usernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents passwordTextBox As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.usernameLabel = New System.Windows.Forms.Label()
        Me.passwordLabel = New System.Windows.Forms.Label()
        Me.usernameTextBox = New System.Windows.Forms.TextBox()
        Me.passwordTextBox = New System.Windows.Forms.TextBox()
        Me.okButton = New System.Windows.Forms.Button()
        Me._helpButton = New System.Windows.Forms.Button()
        Me.domainTextBox = New System.Windows.Forms.TextBox()
        Me.domainLabel = New System.Windows.Forms.Label()
        Me.siteURLTextBox = New System.Windows.Forms.TextBox()
        Me.siteLabel = New System.Windows.Forms.Label()
        Me.loginLabel = New System.Windows.Forms.Label()
        Me.loginStatusBar = New System.Windows.Forms.StatusStrip()
        Me.statusBarLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.loginPromptAtReleaseCheckBox = New System.Windows.Forms.CheckBox()
        Me.keyPictureBox = New System.Windows.Forms.PictureBox()
        Me.grpSpecifyCredetials = New System.Windows.Forms.GroupBox()
        Me.grpCredentialType = New System.Windows.Forms.GroupBox()
        Me.radCustomCredentials = New System.Windows.Forms.RadioButton()
        Me.radWindowsCredentials = New System.Windows.Forms.RadioButton()
        Dim formCancelButton As System.Windows.Forms.Button = New System.Windows.Forms.Button()
        Me.loginStatusBar.SuspendLayout()
        CType(Me.keyPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSpecifyCredetials.SuspendLayout()
        Me.grpCredentialType.SuspendLayout()
        Me.SuspendLayout()
        '
        'cancelButton
        '
        formCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(formCancelButton, "cancelButton")
        formCancelButton.Name = "cancelButton"
        '
        'usernameLabel
        '
        resources.ApplyResources(Me.usernameLabel, "usernameLabel")
        Me.usernameLabel.Name = "usernameLabel"
        '
        'passwordLabel
        '
        resources.ApplyResources(Me.passwordLabel, "passwordLabel")
        Me.passwordLabel.Name = "passwordLabel"
        '
        'usernameTextBox
        '
        resources.ApplyResources(Me.usernameTextBox, "usernameTextBox")
        Me.usernameTextBox.Name = "usernameTextBox"
        '
        'passwordTextBox
        '
        resources.ApplyResources(Me.passwordTextBox, "passwordTextBox")
        Me.passwordTextBox.Name = "passwordTextBox"
        '
        'okButton
        '
        resources.ApplyResources(Me.okButton, "okButton")
        Me.okButton.Name = "okButton"
        '
        '_helpButton
        '
        resources.ApplyResources(Me._helpButton, "_helpButton")
        Me._helpButton.Name = "_helpButton"
        Me._helpButton.UseVisualStyleBackColor = True
        '
        'domainTextBox
        '
        resources.ApplyResources(Me.domainTextBox, "domainTextBox")
        Me.domainTextBox.Name = "domainTextBox"
        '
        'domainLabel
        '
        resources.ApplyResources(Me.domainLabel, "domainLabel")
        Me.domainLabel.Name = "domainLabel"
        '
        'siteURLTextBox
        '
        resources.ApplyResources(Me.siteURLTextBox, "siteURLTextBox")
        Me.siteURLTextBox.Name = "siteURLTextBox"
        '
        'siteLabel
        '
        resources.ApplyResources(Me.siteLabel, "siteLabel")
        Me.siteLabel.Name = "siteLabel"
        '
        'loginLabel
        '
        resources.ApplyResources(Me.loginLabel, "loginLabel")
        Me.loginLabel.Name = "loginLabel"
        '
        'loginStatusBar
        '
        resources.ApplyResources(Me.loginStatusBar, "loginStatusBar")
        Me.loginStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusBarLabel})
        Me.loginStatusBar.Name = "loginStatusBar"
        Me.loginStatusBar.SizingGrip = False
        '
        'statusBarLabel
        '
        Me.statusBarLabel.Name = "statusBarLabel"
        resources.ApplyResources(Me.statusBarLabel, "statusBarLabel")
        Me.statusBarLabel.Spring = True
        '
        'loginPromptAtReleaseCheckBox
        '
        resources.ApplyResources(Me.loginPromptAtReleaseCheckBox, "loginPromptAtReleaseCheckBox")
        Me.loginPromptAtReleaseCheckBox.Name = "loginPromptAtReleaseCheckBox"
        Me.loginPromptAtReleaseCheckBox.UseVisualStyleBackColor = True
        '
        'keyPictureBox
        '
        Me.keyPictureBox.Image = Global.Galtarix.SharePoint.Export.My.Resources.Resources.Key2
        resources.ApplyResources(Me.keyPictureBox, "keyPictureBox")
        Me.keyPictureBox.Name = "keyPictureBox"
        Me.keyPictureBox.TabStop = False
        '
        'grpSpecifyCredetials
        '
        Me.grpSpecifyCredetials.Controls.Add(Me.usernameTextBox)
        Me.grpSpecifyCredetials.Controls.Add(Me.usernameLabel)
        Me.grpSpecifyCredetials.Controls.Add(Me.passwordLabel)
        Me.grpSpecifyCredetials.Controls.Add(Me.passwordTextBox)
        Me.grpSpecifyCredetials.Controls.Add(Me.domainLabel)
        Me.grpSpecifyCredetials.Controls.Add(Me.domainTextBox)
        resources.ApplyResources(Me.grpSpecifyCredetials, "grpSpecifyCredetials")
        Me.grpSpecifyCredetials.Name = "grpSpecifyCredetials"
        Me.grpSpecifyCredetials.TabStop = False
        '
        'grpCredentialType
        '
        Me.grpCredentialType.Controls.Add(Me.radCustomCredentials)
        Me.grpCredentialType.Controls.Add(Me.radWindowsCredentials)
        Me.grpCredentialType.Controls.Add(Me.grpSpecifyCredetials)
        resources.ApplyResources(Me.grpCredentialType, "grpCredentialType")
        Me.grpCredentialType.Name = "grpCredentialType"
        Me.grpCredentialType.TabStop = False
        '
        'radCustomCredentials
        '
        resources.ApplyResources(Me.radCustomCredentials, "radCustomCredentials")
        Me.radCustomCredentials.Name = "radCustomCredentials"
        Me.radCustomCredentials.TabStop = True
        Me.radCustomCredentials.UseVisualStyleBackColor = True
        '
        'radWindowsCredentials
        '
        resources.ApplyResources(Me.radWindowsCredentials, "radWindowsCredentials")
        Me.radWindowsCredentials.Checked = True
        Me.radWindowsCredentials.Name = "radWindowsCredentials"
        Me.radWindowsCredentials.TabStop = True
        Me.radWindowsCredentials.UseVisualStyleBackColor = True
        '
        'LoginForm
        '
        Me.AcceptButton = Me.okButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = formCancelButton
        Me.Controls.Add(Me.grpCredentialType)
        Me.Controls.Add(Me.loginPromptAtReleaseCheckBox)
        Me.Controls.Add(Me.keyPictureBox)
        Me.Controls.Add(Me.loginStatusBar)
        Me.Controls.Add(Me.loginLabel)
        Me.Controls.Add(Me.siteURLTextBox)
        Me.Controls.Add(Me.siteLabel)
        Me.Controls.Add(Me._helpButton)
        Me.Controls.Add(formCancelButton)
        Me.Controls.Add(Me.okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        Me.ShowInTaskbar = False
        Me.loginStatusBar.ResumeLayout(False)
        Me.loginStatusBar.PerformLayout()
        CType(Me.keyPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSpecifyCredetials.ResumeLayout(False)
        Me.grpSpecifyCredetials.PerformLayout()
        Me.grpCredentialType.ResumeLayout(False)
        Me.grpCredentialType.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _helpButton As System.Windows.Forms.Button
    Friend WithEvents domainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents domainLabel As System.Windows.Forms.Label
    Friend WithEvents siteURLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents siteLabel As System.Windows.Forms.Label

    Friend WithEvents loginLabel As System.Windows.Forms.Label
    Friend WithEvents loginStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents loginPromptAtReleaseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents statusBarLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents keyPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents okButton As System.Windows.Forms.Button
    Friend WithEvents grpSpecifyCredetials As System.Windows.Forms.GroupBox
    Friend WithEvents grpCredentialType As System.Windows.Forms.GroupBox
    Friend WithEvents radCustomCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents radWindowsCredentials As System.Windows.Forms.RadioButton

End Class
