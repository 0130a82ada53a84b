<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnonUser
    Inherits System.Windows.Forms.Form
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lstUsers As System.Windows.Forms.ListBox
    Public WithEvents cboServers As System.Windows.Forms.ComboBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblUserName As System.Windows.Forms.Label
    Public WithEvents lblLookIn As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnonUser))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.cboServers = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblLookIn = New System.Windows.Forms.Label()
        Me.tlpLookIn = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpLookIn.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstUsers
        '
        Me.lstUsers.BackColor = System.Drawing.SystemColors.Window
        Me.lstUsers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstUsers.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.lstUsers, "lstUsers")
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Sorted = True
        '
        'cboServers
        '
        resources.ApplyResources(Me.cboServers, "cboServers")
        Me.cboServers.BackColor = System.Drawing.SystemColors.Window
        Me.cboServers.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboServers.Name = "cboServers"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Name = "lblUserName"
        '
        'lblLookIn
        '
        resources.ApplyResources(Me.lblLookIn, "lblLookIn")
        Me.lblLookIn.BackColor = System.Drawing.SystemColors.Control
        Me.lblLookIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLookIn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblLookIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLookIn.Name = "lblLookIn"
        '
        'tlpLookIn
        '
        resources.ApplyResources(Me.tlpLookIn, "tlpLookIn")
        Me.tlpLookIn.Controls.Add(Me.lblLookIn)
        Me.tlpLookIn.Controls.Add(Me.cboServers, 1, 0)
        Me.tlpLookIn.Name = "tlpLookIn"
        '
        'frmAnonUser
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.tlpLookIn)
        Me.Controls.Add(Me.lstUsers)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblUserName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnonUser"
        Me.ShowInTaskbar = False
        Me.tlpLookIn.ResumeLayout(False)
        Me.tlpLookIn.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpLookIn As System.Windows.Forms.TableLayoutPanel
#End Region 
End Class
