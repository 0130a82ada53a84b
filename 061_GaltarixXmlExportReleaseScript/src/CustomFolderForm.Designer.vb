<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFolderForm
    Inherits Galtarix.Xml.Export.ReleaseScript.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFolderForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.tvwCustomFolder = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDeleteFolder = New System.Windows.Forms.Button
        Me.btnAddFolder = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.LinksContextMenu1 = New Galtarix.TAPCommon.TAPControls.LinksContextMenu(Me.components)
        Me.LinksContextMenu2 = New Galtarix.TAPCommon.TAPControls.LinksContextMenu(Me.components)
        Me.ChangeRootContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BrowseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TypePathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1.SuspendLayout()
        Me.ChangeRootContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tvwCustomFolder)
        Me.GroupBox1.Controls.Add(Me.btnDeleteFolder)
        Me.GroupBox1.Controls.Add(Me.btnAddFolder)
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'tvwCustomFolder
        '
        resources.ApplyResources(Me.tvwCustomFolder, "tvwCustomFolder")
        Me.tvwCustomFolder.ImageList = Me.ImageList1
        Me.tvwCustomFolder.Name = "tvwCustomFolder"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ClosedFolderIcon.ico")
        Me.ImageList1.Images.SetKeyName(1, "FolderIcon.ico")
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
        'btnOK
        '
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
        'FolderBrowserDialog1
        '
        resources.ApplyResources(Me.FolderBrowserDialog1, "FolderBrowserDialog1")
        '
        'LinksContextMenu1
        '
        Me.LinksContextMenu1.Name = "LinksContextMenu1"
        Me.LinksContextMenu1.SetupData = Nothing
        resources.ApplyResources(Me.LinksContextMenu1, "LinksContextMenu1")
        '
        'LinksContextMenu2
        '
        Me.LinksContextMenu2.Name = "LinksContextMenu2"
        Me.LinksContextMenu2.SetupData = Nothing
        resources.ApplyResources(Me.LinksContextMenu2, "LinksContextMenu2")
        '
        'ChangeRootContextMenuStrip1
        '
        Me.ChangeRootContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BrowseToolStripMenuItem, Me.TypePathToolStripMenuItem})
        Me.ChangeRootContextMenuStrip1.Name = "ChangeRootContextMenuStrip1"
        resources.ApplyResources(Me.ChangeRootContextMenuStrip1, "ChangeRootContextMenuStrip1")
        '
        'BrowseToolStripMenuItem
        '
        Me.BrowseToolStripMenuItem.Name = "BrowseToolStripMenuItem"
        resources.ApplyResources(Me.BrowseToolStripMenuItem, "BrowseToolStripMenuItem")
        '
        'TypePathToolStripMenuItem
        '
        Me.TypePathToolStripMenuItem.Name = "TypePathToolStripMenuItem"
        resources.ApplyResources(Me.TypePathToolStripMenuItem, "TypePathToolStripMenuItem")
        '
        'CustomFolderForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomFolderForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.ChangeRootContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents tvwCustomFolder As System.Windows.Forms.TreeView
    Friend WithEvents btnDeleteFolder As System.Windows.Forms.Button
    Friend WithEvents btnAddFolder As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents LinksContextMenu1 As Galtarix.TAPCommon.TAPControls.LinksContextMenu
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LinksContextMenu2 As Galtarix.TAPCommon.TAPControls.LinksContextMenu
    Friend WithEvents ChangeRootContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BrowseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TypePathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
