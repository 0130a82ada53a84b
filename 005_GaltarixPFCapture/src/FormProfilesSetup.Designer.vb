<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormProfilesSetup
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents m_oImageList As System.Windows.Forms.ImageList
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdLink As System.Windows.Forms.Button
    Public WithEvents cmbDefaultGroup As System.Windows.Forms.ComboBox
    Public WithEvents checkEnableUserProfiles As System.Windows.Forms.CheckBox
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdNew As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents userIdColumnHeader As System.Windows.Forms.ColumnHeader
    Public WithEvents userNameColumnHeader As System.Windows.Forms.ColumnHeader
    Public WithEvents userDescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Public WithEvents LVUsers As UserGroupListView
    Public WithEvents groupColumnHeader As System.Windows.Forms.ColumnHeader
    Public WithEvents groupDescriptionHeader As System.Windows.Forms.ColumnHeader
    Public WithEvents LVGroups As UserGroupListView
    Public WithEvents lblDefaultGroup As System.Windows.Forms.Label
    Public WithEvents lblGroups As System.Windows.Forms.Label
    Public WithEvents lblUsers As System.Windows.Forms.Label
    Public WithEvents userProfilesFrame As System.Windows.Forms.GroupBox
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProfilesSetup))
        Me.lblDefaultGroup = New System.Windows.Forms.Label()
        Me.cmbDefaultGroup = New System.Windows.Forms.ComboBox()
        Me.m_oImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.userProfilesFrame = New System.Windows.Forms.GroupBox()
        Me.userProfilesPanel = New System.Windows.Forms.Panel()
        Me.LVUsers = New UserGroupListView()
        Me.userIdColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.userNameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.userDescriptionColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.userOrGroupContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.newToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.copyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.editToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.deleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdLink = New System.Windows.Forms.Button()
        Me.lblUsers = New System.Windows.Forms.Label()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.LVGroups = New UserGroupListView()
        Me.groupColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.groupDescriptionHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.checkEnableUserProfiles = New System.Windows.Forms.CheckBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        TableLayoutPanel1.SuspendLayout()
        Me.userProfilesFrame.SuspendLayout()
        Me.userProfilesPanel.SuspendLayout()
        Me.userOrGroupContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(TableLayoutPanel1, "TableLayoutPanel1")
        TableLayoutPanel1.Controls.Add(Me.lblDefaultGroup, 0, 0)
        TableLayoutPanel1.Controls.Add(Me.cmbDefaultGroup, 1, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'lblDefaultGroup
        '
        resources.ApplyResources(Me.lblDefaultGroup, "lblDefaultGroup")
        Me.lblDefaultGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaultGroup.Name = "lblDefaultGroup"
        '
        'cmbDefaultGroup
        '
        resources.ApplyResources(Me.cmbDefaultGroup, "cmbDefaultGroup")
        Me.cmbDefaultGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDefaultGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefaultGroup.Name = "cmbDefaultGroup"
        Me.cmbDefaultGroup.Sorted = True
        '
        'm_oImageList
        '
        Me.m_oImageList.ImageStream = CType(resources.GetObject("m_oImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.m_oImageList.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.m_oImageList.Images.SetKeyName(0, "imgKeyName_Built-in User")
        Me.m_oImageList.Images.SetKeyName(1, "imgKeyName_Normal User")
        Me.m_oImageList.Images.SetKeyName(2, "imgKeyName_Linked User")
        Me.m_oImageList.Images.SetKeyName(3, "imgKeyName_Disconnected User")
        Me.m_oImageList.Images.SetKeyName(4, "imgKeyName_Built-in Group")
        Me.m_oImageList.Images.SetKeyName(5, "imgKeyName_Normal Group")
        Me.m_oImageList.Images.SetKeyName(6, "imgKeyName_Linked Group")
        Me.m_oImageList.Images.SetKeyName(7, "imgKeyName_Disconnected Group")
        '
        'cmdHelp
        '
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdHelp, "cmdHelp")
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'userProfilesFrame
        '
        Me.userProfilesFrame.Controls.Add(Me.userProfilesPanel)
        Me.userProfilesFrame.Controls.Add(Me.checkEnableUserProfiles)
        resources.ApplyResources(Me.userProfilesFrame, "userProfilesFrame")
        Me.userProfilesFrame.Name = "userProfilesFrame"
        Me.userProfilesFrame.TabStop = False
        '
        'userProfilesPanel
        '
        resources.ApplyResources(Me.userProfilesPanel, "userProfilesPanel")
        Me.userProfilesPanel.Controls.Add(TableLayoutPanel1)
        Me.userProfilesPanel.Controls.Add(Me.LVUsers)
        Me.userProfilesPanel.Controls.Add(Me.cmdLink)
        Me.userProfilesPanel.Controls.Add(Me.lblUsers)
        Me.userProfilesPanel.Controls.Add(Me.lblGroups)
        Me.userProfilesPanel.Controls.Add(Me.cmdDelete)
        Me.userProfilesPanel.Controls.Add(Me.LVGroups)
        Me.userProfilesPanel.Controls.Add(Me.cmdNew)
        Me.userProfilesPanel.Controls.Add(Me.cmdEdit)
        Me.userProfilesPanel.Controls.Add(Me.cmdCopy)
        Me.userProfilesPanel.Name = "userProfilesPanel"
        '
        'LVUsers
        '
        Me.LVUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.userIdColumnHeader, Me.userNameColumnHeader, Me.userDescriptionColumnHeader})
        Me.LVUsers.ContextMenuStrip = Me.userOrGroupContextMenu
        Me.LVUsers.FullRowSelect = True
        resources.ApplyResources(Me.LVUsers, "LVUsers")
        Me.LVUsers.MultiSelect = False
        Me.LVUsers.Name = "LVUsers"
        Me.LVUsers.SmallImageList = Me.m_oImageList
        Me.LVUsers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVUsers.UseCompatibleStateImageBehavior = False
        Me.LVUsers.View = System.Windows.Forms.View.Details
        '
        'userIdColumnHeader
        '
        resources.ApplyResources(Me.userIdColumnHeader, "userIdColumnHeader")
        '
        'userNameColumnHeader
        '
        resources.ApplyResources(Me.userNameColumnHeader, "userNameColumnHeader")
        '
        'userDescriptionColumnHeader
        '
        resources.ApplyResources(Me.userDescriptionColumnHeader, "userDescriptionColumnHeader")
        '
        'userOrGroupContextMenu
        '
        Me.userOrGroupContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.newToolStripMenuItem, Me.copyToolStripMenuItem, Me.editToolStripMenuItem, Me.deleteToolStripMenuItem})
        Me.userOrGroupContextMenu.Name = "contextMenuStrip"
        Me.userOrGroupContextMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.userOrGroupContextMenu.ShowImageMargin = False
        resources.ApplyResources(Me.userOrGroupContextMenu, "userOrGroupContextMenu")
        '
        'newToolStripMenuItem
        '
        Me.newToolStripMenuItem.Name = "newToolStripMenuItem"
        resources.ApplyResources(Me.newToolStripMenuItem, "newToolStripMenuItem")
        '
        'copyToolStripMenuItem
        '
        Me.copyToolStripMenuItem.Name = "copyToolStripMenuItem"
        resources.ApplyResources(Me.copyToolStripMenuItem, "copyToolStripMenuItem")
        '
        'editToolStripMenuItem
        '
        Me.editToolStripMenuItem.Name = "editToolStripMenuItem"
        resources.ApplyResources(Me.editToolStripMenuItem, "editToolStripMenuItem")
        '
        'deleteToolStripMenuItem
        '
        Me.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem"
        resources.ApplyResources(Me.deleteToolStripMenuItem, "deleteToolStripMenuItem")
        '
        'cmdLink
        '
        Me.cmdLink.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdLink, "cmdLink")
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.UseVisualStyleBackColor = True
        '
        'lblUsers
        '
        resources.ApplyResources(Me.lblUsers, "lblUsers")
        Me.lblUsers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsers.Name = "lblUsers"
        '
        'lblGroups
        '
        resources.ApplyResources(Me.lblGroups, "lblGroups")
        Me.lblGroups.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroups.Name = "lblGroups"
        '
        'cmdDelete
        '
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'LVGroups
        '
        Me.LVGroups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.groupColumnHeader, Me.groupDescriptionHeader})
        Me.LVGroups.ContextMenuStrip = Me.userOrGroupContextMenu
        Me.LVGroups.FullRowSelect = True
        resources.ApplyResources(Me.LVGroups, "LVGroups")
        Me.LVGroups.MultiSelect = False
        Me.LVGroups.Name = "LVGroups"
        Me.LVGroups.SmallImageList = Me.m_oImageList
        Me.LVGroups.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVGroups.UseCompatibleStateImageBehavior = False
        Me.LVGroups.View = System.Windows.Forms.View.Details
        '
        'groupColumnHeader
        '
        resources.ApplyResources(Me.groupColumnHeader, "groupColumnHeader")
        '
        'groupDescriptionHeader
        '
        resources.ApplyResources(Me.groupDescriptionHeader, "groupDescriptionHeader")
        '
        'cmdNew
        '
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdNew, "cmdNew")
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdCopy, "cmdCopy")
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'checkEnableUserProfiles
        '
        resources.ApplyResources(Me.checkEnableUserProfiles, "checkEnableUserProfiles")
        Me.checkEnableUserProfiles.Checked = True
        Me.checkEnableUserProfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkEnableUserProfiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.checkEnableUserProfiles.Name = "checkEnableUserProfiles"
        Me.checkEnableUserProfiles.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.CausesValidation = False
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'FormProfilesSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.userProfilesFrame)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSave)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormProfilesSetup"
        Me.ShowInTaskbar = False
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.userProfilesFrame.ResumeLayout(False)
        Me.userProfilesFrame.PerformLayout()
        Me.userProfilesPanel.ResumeLayout(False)
        Me.userProfilesPanel.PerformLayout()
        Me.userOrGroupContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents userProfilesPanel As System.Windows.Forms.Panel
    Friend WithEvents userOrGroupContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents newToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents copyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents editToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents deleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
