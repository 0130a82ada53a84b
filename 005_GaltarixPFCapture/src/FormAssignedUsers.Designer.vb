<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormAssignedUsers
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents arUsers As AddRemove
	Public WithEvents _FrameTabs_0 As System.Windows.Forms.Panel
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents arGroups As AddRemove
    Public WithEvents _FrameTabs_1 As System.Windows.Forms.Panel
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdApply As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents ItemName As System.Windows.Forms.Label
	Public WithEvents ItemTitle As System.Windows.Forms.Label
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAssignedUsers))
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me._FrameTabs_0 = New System.Windows.Forms.Panel()
        Me.arUsers = New Galtarix.PFCapture.AddRemove()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me._FrameTabs_1 = New System.Windows.Forms.Panel()
        Me.arGroups = New Galtarix.PFCapture.AddRemove()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ItemName = New System.Windows.Forms.Label()
        Me.ItemTitle = New System.Windows.Forms.Label()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._FrameTabs_0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._FrameTabs_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        resources.ApplyResources(Me.SSTab1, "SSTab1")
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me._FrameTabs_0)
        resources.ApplyResources(Me._SSTab1_TabPage0, "_SSTab1_TabPage0")
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        '
        '_FrameTabs_0
        '
        Me._FrameTabs_0.BackColor = System.Drawing.SystemColors.Control
        Me._FrameTabs_0.Controls.Add(Me.arUsers)
        Me._FrameTabs_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._FrameTabs_0, "_FrameTabs_0")
        Me._FrameTabs_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FrameTabs_0.Name = "_FrameTabs_0"
        '
        'arUsers
        '
        resources.ApplyResources(Me.arUsers, "arUsers")
        Me.arUsers.Name = "arUsers"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me._FrameTabs_1)
        resources.ApplyResources(Me._SSTab1_TabPage1, "_SSTab1_TabPage1")
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        '
        '_FrameTabs_1
        '
        Me._FrameTabs_1.BackColor = System.Drawing.SystemColors.Control
        Me._FrameTabs_1.Controls.Add(Me.arGroups)
        Me._FrameTabs_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._FrameTabs_1, "_FrameTabs_1")
        Me._FrameTabs_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._FrameTabs_1.Name = "_FrameTabs_1"
        '
        'arGroups
        '
        resources.ApplyResources(Me.arGroups, "arGroups")
        Me.arGroups.Name = "arGroups"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdApply, "cmdApply")
        Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdHelp, "cmdHelp")
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'ItemName
        '
        resources.ApplyResources(Me.ItemName, "ItemName")
        Me.ItemName.BackColor = System.Drawing.SystemColors.Control
        Me.ItemName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ItemName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ItemName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ItemName.Name = "ItemName"
        '
        'ItemTitle
        '
        resources.ApplyResources(Me.ItemTitle, "ItemTitle")
        Me.ItemTitle.BackColor = System.Drawing.SystemColors.Control
        Me.ItemTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.ItemTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ItemTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ItemTitle.Name = "ItemTitle"
        '
        'FormAssignedUsers
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.ItemName)
        Me.Controls.Add(Me.ItemTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignedUsers"
        Me.ShowInTaskbar = False
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._FrameTabs_0.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._FrameTabs_1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
