<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFolderDialog
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFolderDialog))
		Me.grpCustomFolder = New System.Windows.Forms.GroupBox()
		Me.btnDeleteFolder = New System.Windows.Forms.Button()
		Me.btnAddFolder = New System.Windows.Forms.Button()
		Me.btnBrowse = New System.Windows.Forms.Button()
		Me.tvwFoldering = New System.Windows.Forms.TreeView()
		Me.lvwDirectoriesImage = New System.Windows.Forms.ImageList(Me.components)
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnHelp = New System.Windows.Forms.Button()
		Me.mnuBrowseMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.BrowseMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.grpCustomFolder.SuspendLayout()
		Me.mnuBrowseMenu.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpCustomFolder
		'
		resources.ApplyResources(Me.grpCustomFolder, "grpCustomFolder")
		Me.grpCustomFolder.Controls.Add(Me.btnDeleteFolder)
		Me.grpCustomFolder.Controls.Add(Me.btnAddFolder)
		Me.grpCustomFolder.Controls.Add(Me.btnBrowse)
		Me.grpCustomFolder.Controls.Add(Me.tvwFoldering)
		Me.grpCustomFolder.Name = "grpCustomFolder"
		Me.grpCustomFolder.TabStop = False
		'
		'btnDeleteFolder
		'
		resources.ApplyResources(Me.btnDeleteFolder, "btnDeleteFolder")
		Me.btnDeleteFolder.Name = "btnDeleteFolder"
		Me.btnDeleteFolder.UseVisualStyleBackColor = True
		'
		'btnAddFolder
		'
		resources.ApplyResources(Me.btnAddFolder, "btnAddFolder")
		Me.btnAddFolder.Name = "btnAddFolder"
		Me.btnAddFolder.UseVisualStyleBackColor = True
		'
		'btnBrowse
		'
		resources.ApplyResources(Me.btnBrowse, "btnBrowse")
		Me.btnBrowse.Name = "btnBrowse"
		Me.btnBrowse.UseVisualStyleBackColor = True
		'
		'tvwFoldering
		'
		resources.ApplyResources(Me.tvwFoldering, "tvwFoldering")
		Me.tvwFoldering.ImageList = Me.lvwDirectoriesImage
		Me.tvwFoldering.Name = "tvwFoldering"
		'
		'lvwDirectoriesImage
		'
		Me.lvwDirectoriesImage.ImageStream = CType(resources.GetObject("lvwDirectoriesImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.lvwDirectoriesImage.TransparentColor = System.Drawing.Color.Transparent
		Me.lvwDirectoriesImage.Images.SetKeyName(0, "ClosedFolderIcon.ico")
		Me.lvwDirectoriesImage.Images.SetKeyName(1, "FolderIcon.ico")
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.Name = "btnOK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnHelp
		'
		resources.ApplyResources(Me.btnHelp, "btnHelp")
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.UseVisualStyleBackColor = True
		'
		'mnuBrowseMenu
		'
		Me.mnuBrowseMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseMenuItem})
		Me.mnuBrowseMenu.Name = "mnuBrowseMenu"
		Me.mnuBrowseMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
		resources.ApplyResources(Me.mnuBrowseMenu, "mnuBrowseMenu")
		'
		'BrowseMenuItem
		'
		Me.BrowseMenuItem.Name = "BrowseMenuItem"
		resources.ApplyResources(Me.BrowseMenuItem, "BrowseMenuItem")
		'
		'CustomFolderDialog
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.grpCustomFolder)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CustomFolderDialog"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.grpCustomFolder.ResumeLayout(False)
		Me.mnuBrowseMenu.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents grpCustomFolder As System.Windows.Forms.GroupBox
	Friend WithEvents btnBrowse As System.Windows.Forms.Button
	Friend WithEvents tvwFoldering As System.Windows.Forms.TreeView
	Friend WithEvents btnDeleteFolder As System.Windows.Forms.Button
	Friend WithEvents btnAddFolder As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnHelp As System.Windows.Forms.Button
	Friend WithEvents lvwDirectoriesImage As System.Windows.Forms.ImageList
	Friend WithEvents mnuBrowseMenu As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents BrowseMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
