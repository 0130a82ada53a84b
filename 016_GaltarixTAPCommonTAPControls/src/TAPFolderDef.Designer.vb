<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TAPFolderDef
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TAPFolderDef))
        Me.addFolderButton = New System.Windows.Forms.Button()
        Me.deleteFolderButton = New System.Windows.Forms.Button()
        Me.subfolderTreeview = New System.Windows.Forms.TreeView()
        Me.folderDefImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'addFolderButton
        '
        resources.ApplyResources(Me.addFolderButton, "addFolderButton")
        Me.addFolderButton.Name = "addFolderButton"
        Me.addFolderButton.UseVisualStyleBackColor = True
        '
        'deleteFolderButton
        '
        resources.ApplyResources(Me.deleteFolderButton, "deleteFolderButton")
        Me.deleteFolderButton.Name = "deleteFolderButton"
        Me.deleteFolderButton.UseVisualStyleBackColor = True
        '
        'subfolderTreeview
        '
        resources.ApplyResources(Me.subfolderTreeview, "subfolderTreeview")
        Me.subfolderTreeview.ImageList = Me.folderDefImageList
        Me.subfolderTreeview.Name = "subfolderTreeview"
        '
        'folderDefImageList
        '
        Me.folderDefImageList.ImageStream = CType(resources.GetObject("folderDefImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.folderDefImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.folderDefImageList.Images.SetKeyName(0, "New folder5.ico")
        Me.folderDefImageList.Images.SetKeyName(1, "New File.ico")
        '
        'TAPFolderDef
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.subfolderTreeview)
        Me.Controls.Add(Me.deleteFolderButton)
        Me.Controls.Add(Me.addFolderButton)
        Me.Name = "TAPFolderDef"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents addFolderButton As System.Windows.Forms.Button
    Friend WithEvents deleteFolderButton As System.Windows.Forms.Button
    Friend WithEvents subfolderTreeview As System.Windows.Forms.TreeView
    Friend WithEvents folderDefImageList As System.Windows.Forms.ImageList

End Class
