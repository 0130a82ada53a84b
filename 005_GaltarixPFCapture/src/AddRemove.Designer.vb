<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddRemove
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
  Friend WithEvents commandRemoveAll As System.Windows.Forms.Button
  Friend WithEvents commandAddAll As System.Windows.Forms.Button
  Friend WithEvents commandRemove As System.Windows.Forms.Button
  Friend WithEvents commandAdd As System.Windows.Forms.Button
  Friend WithEvents _ListAvailable_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents _ListAvailable_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents _ListAvailable_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ListAvailable As System.Windows.Forms.ListView
  Friend WithEvents _ListAssigned_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents _ListAssigned_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents _ListAssigned_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ListAssigned As System.Windows.Forms.ListView
  Friend WithEvents m_oImageList As System.Windows.Forms.ImageList
  Friend WithEvents txtDescription As System.Windows.Forms.TextBox
  Friend WithEvents lblDesc As System.Windows.Forms.Label
  Friend WithEvents lblAvailable As System.Windows.Forms.Label
  Friend WithEvents lblAssigned As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddRemove))
    Me.commandRemoveAll = New System.Windows.Forms.Button()
    Me.commandAddAll = New System.Windows.Forms.Button()
    Me.commandRemove = New System.Windows.Forms.Button()
    Me.commandAdd = New System.Windows.Forms.Button()
    Me.ListAvailable = New System.Windows.Forms.ListView()
    Me._ListAvailable_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me._ListAvailable_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me._ListAvailable_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.m_oImageList = New System.Windows.Forms.ImageList(Me.components)
    Me.ListAssigned = New System.Windows.Forms.ListView()
    Me._ListAssigned_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me._ListAssigned_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me._ListAssigned_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.txtDescription = New System.Windows.Forms.TextBox()
    Me.lblDesc = New System.Windows.Forms.Label()
    Me.lblAvailable = New System.Windows.Forms.Label()
    Me.lblAssigned = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'commandRemoveAll
    '
    Me.commandRemoveAll.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.commandRemoveAll, "commandRemoveAll")
    Me.commandRemoveAll.Name = "commandRemoveAll"
    Me.commandRemoveAll.UseVisualStyleBackColor = True
    '
    'commandAddAll
    '
    Me.commandAddAll.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.commandAddAll, "commandAddAll")
    Me.commandAddAll.Name = "commandAddAll"
    Me.commandAddAll.UseVisualStyleBackColor = True
    '
    'commandRemove
    '
    Me.commandRemove.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.commandRemove, "commandRemove")
    Me.commandRemove.Name = "commandRemove"
    Me.commandRemove.UseVisualStyleBackColor = True
    '
    'commandAdd
    '
    Me.commandAdd.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.commandAdd, "commandAdd")
    Me.commandAdd.Name = "commandAdd"
    Me.commandAdd.UseVisualStyleBackColor = True
    '
    'ListAvailable
    '
    resources.ApplyResources(Me.ListAvailable, "ListAvailable")
    Me.ListAvailable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._ListAvailable_ColumnHeader_1, Me._ListAvailable_ColumnHeader_2, Me._ListAvailable_ColumnHeader_3})
    Me.ListAvailable.FullRowSelect = True
    Me.ListAvailable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
    Me.ListAvailable.HideSelection = False
    Me.ListAvailable.Name = "ListAvailable"
    Me.ListAvailable.SmallImageList = Me.m_oImageList
    Me.ListAvailable.Sorting = System.Windows.Forms.SortOrder.Ascending
    Me.ListAvailable.UseCompatibleStateImageBehavior = False
    Me.ListAvailable.View = System.Windows.Forms.View.Details
    '
    '_ListAvailable_ColumnHeader_1
    '
    resources.ApplyResources(Me._ListAvailable_ColumnHeader_1, "_ListAvailable_ColumnHeader_1")
    '
    '_ListAvailable_ColumnHeader_2
    '
    resources.ApplyResources(Me._ListAvailable_ColumnHeader_2, "_ListAvailable_ColumnHeader_2")
    '
    '_ListAvailable_ColumnHeader_3
    '
    resources.ApplyResources(Me._ListAvailable_ColumnHeader_3, "_ListAvailable_ColumnHeader_3")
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
    Me.m_oImageList.Images.SetKeyName(8, "imgKeyName_Validation")
    Me.m_oImageList.Images.SetKeyName(9, "imgKeyName_Recognition Server")
    Me.m_oImageList.Images.SetKeyName(10, "imgKeyName_Scan")
    Me.m_oImageList.Images.SetKeyName(11, "imgKeyName_OCR Full Text")
    Me.m_oImageList.Images.SetKeyName(12, "imgKeyName_Batch Manager")
    Me.m_oImageList.Images.SetKeyName(13, "imgKeyName_Quality Control")
    Me.m_oImageList.Images.SetKeyName(14, "imgKeyName_Export")
    Me.m_oImageList.Images.SetKeyName(15, "imgKeyName_Verification")
    Me.m_oImageList.Images.SetKeyName(16, "imgKeyName_Custom Module")
    Me.m_oImageList.Images.SetKeyName(17, "imgKeyName_Batch Class")
    Me.m_oImageList.Images.SetKeyName(18, "imgKeyName_PDF Generator")
    '
    'ListAssigned
    '
    resources.ApplyResources(Me.ListAssigned, "ListAssigned")
    Me.ListAssigned.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._ListAssigned_ColumnHeader_1, Me._ListAssigned_ColumnHeader_2, Me._ListAssigned_ColumnHeader_3})
    Me.ListAssigned.FullRowSelect = True
    Me.ListAssigned.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
    Me.ListAssigned.HideSelection = False
    Me.ListAssigned.Name = "ListAssigned"
    Me.ListAssigned.SmallImageList = Me.m_oImageList
    Me.ListAssigned.Sorting = System.Windows.Forms.SortOrder.Ascending
    Me.ListAssigned.UseCompatibleStateImageBehavior = False
    Me.ListAssigned.View = System.Windows.Forms.View.Details
    '
    '_ListAssigned_ColumnHeader_1
    '
    resources.ApplyResources(Me._ListAssigned_ColumnHeader_1, "_ListAssigned_ColumnHeader_1")
    '
    '_ListAssigned_ColumnHeader_2
    '
    resources.ApplyResources(Me._ListAssigned_ColumnHeader_2, "_ListAssigned_ColumnHeader_2")
    '
    '_ListAssigned_ColumnHeader_3
    '
    resources.ApplyResources(Me._ListAssigned_ColumnHeader_3, "_ListAssigned_ColumnHeader_3")
    '
    'txtDescription
    '
    Me.txtDescription.AcceptsReturn = True
    Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.txtDescription, "txtDescription")
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.ReadOnly = True
    '
    'lblDesc
    '
    resources.ApplyResources(Me.lblDesc, "lblDesc")
    Me.lblDesc.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblDesc.Name = "lblDesc"
    '
    'lblAvailable
    '
    resources.ApplyResources(Me.lblAvailable, "lblAvailable")
    Me.lblAvailable.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblAvailable.Name = "lblAvailable"
    '
    'lblAssigned
    '
    resources.ApplyResources(Me.lblAssigned, "lblAssigned")
    Me.lblAssigned.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblAssigned.Name = "lblAssigned"
    '
    'AddRemove
    '
    Me.Controls.Add(Me.commandRemoveAll)
    Me.Controls.Add(Me.commandAddAll)
    Me.Controls.Add(Me.commandRemove)
    Me.Controls.Add(Me.commandAdd)
    Me.Controls.Add(Me.ListAvailable)
    Me.Controls.Add(Me.ListAssigned)
    Me.Controls.Add(Me.txtDescription)
    Me.Controls.Add(Me.lblDesc)
    Me.Controls.Add(Me.lblAvailable)
    Me.Controls.Add(Me.lblAssigned)
    Me.Name = "AddRemove"
    resources.ApplyResources(Me, "$this")
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
#End Region
End Class
