' Lets the user edit a folder path as a chain of tree nodes. The root holds a base folder, and
' each deeper node is the only child of the node above it and stands for one path part taken from
' an export value. The constructor loads the chain from the export values manager. The shared
' export values menu adds or replaces nodes through its click events. OK walks the chain back into
' the manager's Values. The m_bIsEditing flag is set by whatever opened the menu and decides
' whether a menu choice appends a node or rewrites the selected one.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class CustomFolderDialog

	''' <summary>
	''' Popup menu handed in by the caller; this dialog sets which items it shows and subscribes to
	''' its events, so those subscriptions are removed again when the form closes.
	''' </summary>
	Dim m_oExportValuesMenu As ExportValuesMenu
	Private m_oExportValuesManager As ExportValuesManager
	Dim m_strProductName As String = String.Empty
	Dim m_strTitle As String = String.Empty
	Private Const c_nHelpID As Integer = 156164
	''' <summary>
	''' True means the next menu choice replaces the selected node; False means it appends a node at
	''' the end of the chain. The add button clears it, and the context menu and the Space key set
	''' it.
	''' </summary>
	Dim m_bIsEditing As Boolean = True

	''' <summary>
	''' Expects the manager to hold at least one value, since index 0 is read as the root.
	''' </summary>
	Public Sub New(ByVal strProductName As String, ByVal strTitle As String, ByRef oExportValuesManager As ExportValuesManager, ByRef oExportValueMenu As ExportValuesMenu)
		MyBase.New()

		Me.InitializeComponent()
		m_strProductName = strProductName
		m_strTitle = strTitle
		Me.Text = Me.Text + strTitle
		m_oExportValuesManager = oExportValuesManager
		m_oExportValuesMenu = oExportValueMenu
		' Export location is the only item hidden here; the delete item is switched on or off
		' later, depending on how the menu is opened.
		m_oExportValuesMenu.ShowDocumentIndexFieldsMenuItem = True
		m_oExportValuesMenu.ShowFolderIndexFieldsMenuItem = True
		m_oExportValuesMenu.ShowBatchFieldsMenuItem = True
		m_oExportValuesMenu.ShowGaltarixCaptureValuesMenuItem = True
		m_oExportValuesMenu.ShowExportLocationMenuItem = False
		m_oExportValuesMenu.ShowTextConstantMenuItem = True
		InitializeTreeView()
		' Add and OK start enabled only when there is more than one value or the root already has
		' a source name; otherwise they wait until a root folder is chosen through browse.
		If (m_oExportValuesManager.Values.Count > 1 Or Not m_oExportValuesManager.Values(0).SourceName.Equals(String.Empty)) Then
			btnAddFolder.Enabled = True
			btnOK.Enabled = True
		End If
		InitializeMenuItemHandlers()

	End Sub

	''' <summary>
	''' Value 0 becomes the top-level node and each later value is added under the node created just
	''' before it, so three values give root &gt; A &gt; B. Node Name keeps the source name, Text
	''' the displayed text and Tag the source type; image 0 is the normal image and 1 the selected
	''' one.
	''' </summary>
	Private Sub InitializeTreeView()
		Dim rootNode As TreeNode = Nothing

		Dim i As Integer
		Dim oExportValue As ExportValue
		For i = 0 To m_oExportValuesManager.Values.Count - 1
			oExportValue = m_oExportValuesManager.Values(i)
			If (i = 0) Then
				rootNode = tvwFoldering.Nodes.Add(oExportValue.SourceName, oExportValue.GetDisplayedText(), 0, 1)
			Else
				rootNode = rootNode.Nodes.Add(oExportValue.SourceName, oExportValue.GetDisplayedText(), 0, 1)
			End If
			rootNode.Tag = oExportValue.SourceType
		Next
		tvwFoldering.ExpandAll()
	End Sub

	Private Sub InitializeMenuItemHandlers()
		' RemoveMenuItemHandlers detaches these same six handlers on closing.
		AddHandler m_oExportValuesMenu.DeleteMenuItemClicked, New ExportValuesMenu.DeleteMenuItemClickedEventHandler(AddressOf deleteMenuItem_Click)
		AddHandler m_oExportValuesMenu.DocumentIndexFieldsMenuItemClicked, New ExportValuesMenu.DocumentIndexFieldsMenuItemClickedEventHandler(AddressOf DocumentIndexFieldsMenuItem_Click)
		AddHandler m_oExportValuesMenu.FolderIndexFieldsMenuItemClicked, New ExportValuesMenu.FolderIndexFieldsMenuItemClickedEventHandler(AddressOf FolderIndexFieldsMenuItem_Click)
		AddHandler m_oExportValuesMenu.BatchFieldsMenuItemClicked, New ExportValuesMenu.BatchFieldsMenuItemClickedEventHandler(AddressOf BatchFieldsMenuItem_Click)
		AddHandler m_oExportValuesMenu.GaltarixCaptureValuesMenuItemClicked, New ExportValuesMenu.GaltarixCaptureValuesMenuItemClickedEventHandler(AddressOf GaltarixCaptureValuesMenuItem_Click)
		AddHandler m_oExportValuesMenu.TextConstantMenuItemClicked, New ExportValuesMenu.TextConstantMenuItemClickedEventHandler(AddressOf textConstantMenuItem_Click)
	End Sub

	''' <summary>
	''' Base handlers run first. Only if none of them marked the request handled is the help topic
	''' shown, and marking it handled stops the request from reaching parent controls.
	''' </summary>
	Protected Overrides Sub OnHelpRequested(ByVal e As System.Windows.Forms.HelpEventArgs)
		MyBase.OnHelpRequested(e)
		If (Not e.Handled) Then
			showHelp()
			e.Handled = True
		End If
	End Sub

	''' <summary>
	''' Follows the first child from the top node down to a node without children and builds one
	''' ExportValue per level. Text constants are saved from the trimmed node Text, because their
	''' label is what the user typed. Every other type is saved from the node Name, which holds the
	''' source name. The new list replaces the manager's previous Values.
	''' </summary>
	Private Sub SaveCutomPath()
		Dim treeNode As TreeNode
		Dim oExportValues As New List(Of ExportValue)
		treeNode = Nothing

		Do
			If oExportValues.Count = 0 Then
				treeNode = tvwFoldering.Nodes(0)
			Else
				treeNode = treeNode.Nodes(0)
			End If

			If treeNode.Tag.Equals(Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT) Then
				oExportValues.Add(New ExportValue(treeNode.Text.Trim(),
												  CType(treeNode.Tag, Galtarix.ReleaseLib.KfxLinkSourceType)))
			Else
				oExportValues.Add(New ExportValue(treeNode.Name,
												  CType(treeNode.Tag, Galtarix.ReleaseLib.KfxLinkSourceType)))
			End If
		Loop Until treeNode.Nodes.Count <= 0

		m_oExportValuesManager.Values = oExportValues

	End Sub

	''' <summary>
	''' Appends under the deepest node, so new parts always go at the end of the chain. A new text
	''' constant opens straight into label editing, but only while the tree is visible.
	''' </summary>
	Private Sub AddTreeNode(ByVal oExportValue As ExportValue)
		Dim rootNode As TreeNode
		Dim NewNode As TreeNode
		rootNode = tvwFoldering.Nodes(0)
		While (rootNode.Nodes.Count > 0)
			rootNode = rootNode.Nodes(0)
		End While
		NewNode = rootNode.Nodes.Add(oExportValue.SourceName, oExportValue.GetDisplayedText(), 0, 1)
		NewNode.Tag = oExportValue.SourceType
		NewNode.EnsureVisible()
		If (tvwFoldering.Visible = True) Then
			If (oExportValue.SourceType = Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT) Then
				EditTextConstantNode(NewNode)
			End If
		End If
	End Sub

	''' <summary>
	''' Rewrites the selected node in place with the chosen value's type, source name and text,
	''' keeping its position and children; a text constant then opens for label editing.
	''' </summary>
	Private Sub EditTreeNode(ByVal oExportValue As ExportValue)
		Dim rootNode As TreeNode
		rootNode = tvwFoldering.SelectedNode
		rootNode.Tag = oExportValue.SourceType
		rootNode.Name = oExportValue.SourceName
		rootNode.Text = oExportValue.GetDisplayedText()

		If (oExportValue.SourceType = Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT) Then
			EditTextConstantNode(rootNode)
		End If
	End Sub

	''' <summary>
	''' Label editing is switched on only for this edit and AfterLabelEdit switches it off again, so
	''' other nodes cannot be renamed by clicking them.
	''' </summary>
	Private Sub EditTextConstantNode(ByVal node As TreeNode)
		m_bIsEditing = True
		tvwFoldering.SelectedNode = node
		tvwFoldering.LabelEdit = True
		node.BeginEdit()
	End Sub

	''' <summary>
	''' Removes the selected node but keeps its descendants: each level below it is copied under the
	''' node above, then the original subtree is removed. With root &gt; A &gt; B &gt; C and B
	''' selected, C is copied under A and B is removed with its old C, leaving root &gt; A &gt; C.
	''' The selected node must have a parent; delete is disabled for the root.
	''' </summary>
	Private Sub DeleteTreeNode()
		Dim insertedNode As Boolean = False
		Dim currentNode As TreeNode
		Dim nextNode As TreeNode
		Dim nodeToBeRemoved As TreeNode
		Dim rootNode As TreeNode
		Dim parentNode As TreeNode
		rootNode = tvwFoldering.SelectedNode
		nodeToBeRemoved = rootNode
		currentNode = rootNode
		parentNode = rootNode.Parent
		While (currentNode.Nodes.Count > 0)
			nextNode = currentNode.Nodes.Item(0)
			' Copies take Name, Text and Tag; their images are set to 0 and 1.
			rootNode = parentNode.Nodes.Add(nextNode.Name, nextNode.Text, 0, 1)
			rootNode.Tag = nextNode.Tag
			rootNode.EnsureVisible()
			currentNode = nextNode
			parentNode = rootNode
		End While
		nodeToBeRemoved.Remove()
		tvwFoldering.Focus()
	End Sub

	Private Sub showHelp()
		Help.Show(c_nHelpID)
	End Sub

	Private Sub btnAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFolder.Click
		m_bIsEditing = False
		m_oExportValuesMenu.ShowDeleteMenuItem = False
		m_oExportValuesMenu.Show(btnAddFolder, 0, btnAddFolder.Height)
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		SaveCutomPath()
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Private Sub btnDeleteFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFolder.Click
		' Deletion asks for confirmation first; the Delete key and the delete menu item both go
		' through this button.
		If (System.Windows.Forms.DialogResult.Yes = MessageBox.Show(My.Resources.MSG_FOLDER_NODE_DELETED_CONFIRM, m_strProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)) Then
			DeleteTreeNode()
		End If
	End Sub

	''' <summary>
	''' e.Label is Nothing when the edit ended without a change, so only a changed label is checked.
	''' Each failed check shows its own message and cancels the edit, which restores the previous
	''' text. A blank or whitespace label removes the node instead. Label editing is turned off in
	''' every case.
	''' </summary>
	Private Sub tvwFoldering_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwFoldering.AfterLabelEdit
		If Not e.Label Is Nothing Then
			If (GeneralUtils.IsIllegalFileFolderName(e.Label)) Then
				MsgBox(My.Resources.ERR_FOLDER_NODE_ILLEGAL_CHARACTERS, MsgBoxStyle.Exclamation, m_strProductName)
				e.CancelEdit = True
			End If
			If (GeneralUtils.IsWindowsReservedCommand(e.Label)) Then
				MsgBox(My.Resources.ERR_FOLDER_NODE_RESERVE_WINDOW_COMMAND, MsgBoxStyle.Exclamation, m_strProductName)
				e.CancelEdit = True
			End If
			' Labels of 254 characters or more are rejected, so 253 is the longest accepted.
			If (e.Label.Length >= 254) Then
				MsgBox(My.Resources.ERR_FOLDER_DODE_TEXT_TOO_LONG, MsgBoxStyle.Exclamation, m_strProductName)
				e.CancelEdit = True
			End If
			If (e.Label.Trim().Equals(String.Empty)) Then
				DeleteTreeNode()
			End If
		End If

		tvwFoldering.LabelEdit = False
	End Sub

	''' <summary>
	''' Only the root can be browsed for, and only non-root nodes can be deleted.
	''' </summary>
	Private Sub tvwFoldering_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwFoldering.AfterSelect
		If (e.Node.Parent Is Nothing) Then
			btnBrowse.Enabled = True
			btnDeleteFolder.Enabled = False
		Else
			btnBrowse.Enabled = False
			btnDeleteFolder.Enabled = True
		End If
	End Sub

	''' <summary>
	''' A right click first selects the node under the pointer. It then opens the export menu with
	''' Delete for an inner node, or the browse menu for the root. A click on empty space uses the
	''' current selection.
	''' </summary>
	Private Sub tvwFoldering_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwFoldering.MouseClick
		If (e.Button = MouseButtons.Right) Then
			Dim selectedNode As TreeNode = tvwFoldering.GetNodeAt(e.Location)
			If Not (selectedNode Is Nothing) Then
				tvwFoldering.SelectedNode = selectedNode
			End If

			If Not (tvwFoldering.SelectedNode Is Nothing) Then
				If Not (tvwFoldering.SelectedNode.Parent Is Nothing) Then
					m_oExportValuesMenu.ShowDeleteMenuItem = True
					m_bIsEditing = True
					m_oExportValuesMenu.Show(MousePosition)
				Else
					mnuBrowseMenu.Show(MousePosition)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Both keys are ignored while a label is being edited, so Delete and Space still act on the
	''' typed text.
	''' </summary>
	Private Sub tvwFoldering_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles tvwFoldering.PreviewKeyDown
		If (e.KeyCode = Keys.Delete) Then
			If (Not tvwFoldering.SelectedNode Is Nothing) Then
				If (Not tvwFoldering.SelectedNode.IsEditing) Then
					btnDeleteFolder.PerformClick()
				End If
			End If
		ElseIf (e.KeyCode = Keys.Space) Then
			If (Not tvwFoldering.SelectedNode Is Nothing) Then
				If (Not tvwFoldering.SelectedNode.IsEditing) Then
					Dim selectedNodeBounds As Rectangle = tvwFoldering.SelectedNode.Bounds
					' The menu opens just below the node's left edge; the point is converted from
					' tree coordinates to screen coordinates.
					Dim location As Point = New Point(selectedNodeBounds.Left, tvwFoldering.SelectedNode.Bounds.Bottom)
					If (Not tvwFoldering.SelectedNode.Parent Is Nothing) Then
						m_oExportValuesMenu.ShowDeleteMenuItem = True
						m_bIsEditing = True
						m_oExportValuesMenu.Show(tvwFoldering.PointToScreen(location))
					Else
						mnuBrowseMenu.Show(tvwFoldering.PointToScreen(location))
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Goes through the delete button so the confirmation prompt is shown.
	''' </summary>
	Sub deleteMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		btnDeleteFolder.PerformClick()
	End Sub

	Sub DocumentIndexFieldsMenuItem_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs)
		Dim item As ToolStripItem = CType(sender, ToolStripItem)
		Dim strValue As String = item.Text
		If (m_bIsEditing) Then
			EditTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_INDEXFIELD))
		Else
			AddTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_INDEXFIELD))
		End If
	End Sub

	Sub FolderIndexFieldsMenuItem_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs)
		Dim item As ToolStripItem = CType(sender, ToolStripItem)
		' Folder index fields take the source name from the item's Tag instead of its caption;
		' both kinds of index field are stored with the index field source type.
		Dim strValue As String = CType(item.Tag, String)
		If (m_bIsEditing) Then
			EditTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_INDEXFIELD))
		Else
			AddTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_INDEXFIELD))
		End If
	End Sub

	Sub BatchFieldsMenuItem_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs)
		Dim item As ToolStripItem = CType(sender, ToolStripItem)
		Dim strValue As String = item.Text
		If (m_bIsEditing) Then
			EditTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_BATCHFIELD))
		Else
			AddTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_BATCHFIELD))
		End If
	End Sub

	Sub GaltarixCaptureValuesMenuItem_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs)
		Dim item As ToolStripItem = CType(sender, ToolStripItem)
		Dim strValue As String = item.Text
		If (m_bIsEditing) Then
			EditTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_VARIABLE))
		Else
			AddTreeNode(New ExportValue(strValue, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_VARIABLE))
		End If
	End Sub

	''' <summary>
	''' When editing, the selected node's current text is kept as the constant, so only its type
	''' changes before the label edit opens. A new constant starts with the default text from
	''' resources.
	''' </summary>
	Sub textConstantMenuItem_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs)
		Dim item As ToolStripItem = CType(sender, ToolStripItem)
		If (m_bIsEditing) Then
			EditTreeNode(New ExportValue(tvwFoldering.SelectedNode.Text, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT))
		Else
			AddTreeNode(New ExportValue(My.Resources.TXT_FOLDER_NOTE_DEFAULT_TEXTCONTANT, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT))
		End If
	End Sub

	''' <summary>
	''' Shared by the browse button and the root's context menu. Only the root's Text is set to the
	''' chosen path; its Name and Tag stay unchanged, and SaveCutomPath reads Text only for
	''' text-constant nodes. Choosing a path also enables adding parts and OK.
	''' </summary>
	Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click, BrowseMenuItem.Click
		Dim folderBrowserDialog As New FolderBrowserDialog
		folderBrowserDialog.Description = String.Format(My.Resources.TXT_FOLDER_SELECT_ROOT_DESC, m_strTitle)
		If (folderBrowserDialog.ShowDialog = DialogResult.OK) Then
			tvwFoldering.Nodes(0).Text = folderBrowserDialog.SelectedPath
			btnAddFolder.Enabled = True
			btnOK.Enabled = True
		End If
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		showHelp()
	End Sub

	''' <summary>
	''' The menu belongs to the caller, so its handlers are detached here; otherwise later use of
	''' the menu would still call into this closed form.
	''' </summary>
	Private Sub frmCustomFolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		RemoveMenuItemHandlers()
	End Sub

	''' <summary>
	''' RemoveHandler matches delegates by target method, so new delegates for the same methods
	''' detach the ones added in InitializeMenuItemHandlers.
	''' </summary>
	Private Sub RemoveMenuItemHandlers()
		RemoveHandler m_oExportValuesMenu.DeleteMenuItemClicked, New ExportValuesMenu.DeleteMenuItemClickedEventHandler(AddressOf deleteMenuItem_Click)
		RemoveHandler m_oExportValuesMenu.DocumentIndexFieldsMenuItemClicked, New ExportValuesMenu.DocumentIndexFieldsMenuItemClickedEventHandler(AddressOf DocumentIndexFieldsMenuItem_Click)
		RemoveHandler m_oExportValuesMenu.FolderIndexFieldsMenuItemClicked, New ExportValuesMenu.FolderIndexFieldsMenuItemClickedEventHandler(AddressOf FolderIndexFieldsMenuItem_Click)
		RemoveHandler m_oExportValuesMenu.BatchFieldsMenuItemClicked, New ExportValuesMenu.BatchFieldsMenuItemClickedEventHandler(AddressOf BatchFieldsMenuItem_Click)
		RemoveHandler m_oExportValuesMenu.GaltarixCaptureValuesMenuItemClicked, New ExportValuesMenu.GaltarixCaptureValuesMenuItemClickedEventHandler(AddressOf GaltarixCaptureValuesMenuItem_Click)
		RemoveHandler m_oExportValuesMenu.TextConstantMenuItemClicked, New ExportValuesMenu.TextConstantMenuItemClickedEventHandler(AddressOf textConstantMenuItem_Click)
	End Sub

End Class
