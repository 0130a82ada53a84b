Option Strict On
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Xml.Export.Utility
Imports System.IO

''' <summary>
''' CustomFolderForm class.
''' </summary>
''' <remarks></remarks>
Partial Public Class CustomFolderForm
    Inherits BaseForm

    Private oSetupData As IReleaseSetupData
    Private dataType As Integer

#Region "Public Properties"
    ' Saved into this property
    Dim _storateFolderItem As StorageFolderItem
    ''' <summary>
    ''' The constructor's item is kept and changed in place, not copied. Browse writes StaticFolder
    ''' at once, even if the dialog is later cancelled.
    ''' </summary>
    Public Property StorageFolderItem() As StorageFolderItem
        Get
            Return _storateFolderItem
        End Get
        Set(ByVal value As StorageFolderItem)
            _storateFolderItem = value
        End Set
    End Property

    Public ReadOnly Property Path() As String
        Get
            If tvwCustomFolder.Nodes.Count > 0 Then
                ' Reading this property also writes into the stored item: BuildPath sets
                ' StaticFolder to the root text and FolderPath to the full path. Callers that want
                ' those fields current must read Path first.
                Return BuildPath(tvwCustomFolder.Nodes(0), tvwCustomFolder.PathSeparator)
            Else
                Return String.Empty
            End If
        End Get
    End Property

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="CustomFolderForm" /> class.
    ''' </summary>
    ''' <param name="oData">The data.</param>
    ''' <param name="storateFolderItem">The folder path.</param>
    ''' <param name="strAdditionalTitle">The additional title.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal oData As IReleaseSetupData, ByVal storateFolderItem As StorageFolderItem, ByVal strAdditionalTitle As String)
        MyBase.New()

        Me.InitializeComponent()

        oSetupData = oData
        ' Use this to save data
        Me._storateFolderItem = storateFolderItem

        ' InitializeComponent must run first because the tree is built into tvwCustomFolder.
        ' DynamicFolder must not be Nothing, since it is split without a check.
        BuildTreeNodeFromPath(storateFolderItem.StaticFolder, Me.StorageFolderItem.DynamicFolder)

        If Not String.IsNullOrEmpty(strAdditionalTitle) Then
            Me.Text = Me.Text & " - " + strAdditionalTitle
        End If
    End Sub

#End Region

#Region "Event Handlers"

#Region " Buttons' Event Handlers "
    ''' <summary>
    ''' Handles the Click event of the AddFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFolder.Click
        LinksContextMenu1.SetupData = New ReleaseSetupDataAdapter(Me.oSetupData)
        Dim pos As New Point(0, btnAddFolder.Height)
        LinksContextMenu1.Show(btnAddFolder.PointToScreen(pos))
    End Sub

    ''' <summary>
    ''' Handles the menuItemChosen event of the LinksContextMenu1 control.
    ''' </summary>
    ''' <param name="menuItem">The menu item.</param>
    ''' <remarks></remarks>
    Private Sub LinksContextMenu1_menuItemChosen(ByVal menuItem As System.Windows.Forms.ToolStripMenuItem) Handles LinksContextMenu1.menuItemChosen
        ' Only do the following selections related to users' choice if the linkmenu item was the one picked
        If Not menuItem.HasDropDownItems() Then
            Dim beginEditLabel As Boolean = False
            Dim strDisplayName As String = String.Empty
            ' Generate the Link for different cases
            Select Case CType(menuItem.Tag, KfxLinkSourceType)
                Case KfxLinkSourceType.KFX_REL_VARIABLE ' Capture values
                    ' Placeholder forms are those the release fills in a text constant: "{name}"
                    ' for a capture value, "{$name}" for a batch field and "{@name}" for an index
                    ' field, a folder's too.
                    strDisplayName = "{" & menuItem.Name & "}"
                    dataType = CInt(KfxLinkSourceType.KFX_REL_VARIABLE)
                Case KfxLinkSourceType.KfxLinkSrcBatchField ' Batch fields
                    strDisplayName = "{$" & menuItem.Name & "}"
                    dataType = CInt(KfxLinkSourceType.KfxLinkSrcBatchField)
                Case KfxLinkSourceType.KfxLinkSrcDocumentIndexField ' Doc fields
                    strDisplayName = "{@" & menuItem.Name & "}"
                    dataType = CInt(KfxLinkSourceType.KfxLinkSrcDocumentIndexField)
                Case KfxLinkSourceType.KfxLinkSrcUnknown  ' New Folder
                    beginEditLabel = True
                    strDisplayName = menuItem.Name
                Case Else
                    strDisplayName = menuItem.Name
            End Select

            ' Image 0 is the closed folder, and image 1 is shown while the node is selected.
            Dim node As New TreeNode(strDisplayName, 0, 1)
            ' With an empty tree, the new node becomes the root.
            If tvwCustomFolder.Nodes.Count = 0 Then
                tvwCustomFolder.Nodes.Add(node)
            Else
                ' Add a child node to the current node
                Dim parentNode As TreeNode = GetLeafNode(tvwCustomFolder.Nodes(0))
                parentNode.Nodes.Add(node)
                parentNode.Expand()
            End If

            ' Highlight the new added node and set the focus on the treeview
            Me.tvwCustomFolder.SelectedNode = node
            Me.tvwCustomFolder.Focus()

            If node Is Nothing Then
                btnDeleteFolder.Enabled = False
            End If

            ' If the "New Folder" is selected, allow the editing
            If beginEditLabel Then
                ' LabelEdit is turned on only for this edit; AfterLabelEdit turns it off again.
                tvwCustomFolder.LabelEdit = True
                node.BeginEdit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gets the leaf node.
    ''' </summary>
    ''' <param name="oNode">The node.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLeafNode(oNode As TreeNode) As TreeNode
        ' Only the last child is followed, which gives the end of the chain where new folders are
        ' appended.
        Dim node As TreeNode = oNode
        Do Until node.LastNode Is Nothing
            node = node.LastNode
        Loop
        Return node
    End Function

    ''' <summary>
    ''' Builds the path.
    ''' </summary>
    ''' <param name="oNode">The node.</param>
    ''' <param name="strSeperator">The seperator.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BuildPath(oNode As TreeNode, strSeperator As String) As String
        ' The tree is kept as a single chain, so only the last child at each level is followed.
        ' For example, root "D:\Out" with "{@Batch}" and "A" below gives "D:\Out\{@Batch}\A".
        Dim strFullPath As String = oNode.Text
        ' Build the full path
        _storateFolderItem.StaticFolder = strFullPath
        Dim parentNode As TreeNode = oNode
        While Not parentNode.LastNode Is Nothing
            parentNode = parentNode.LastNode
            ' A root such as "C:\" already ends with the separator, so none is added and the
            ' result is "C:\A" rather than "C:\\A".
            If strFullPath.EndsWith(strSeperator) Then
                strFullPath += parentNode.Text
            Else
                strFullPath = strFullPath + strSeperator + parentNode.Text
            End If
        End While
        _storateFolderItem.FolderPath = strFullPath
        Return strFullPath
    End Function

    ''' <summary>
    ''' Handles the Click event of the BrowseFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Dim pos As New Point(0, btnAddFolder.Height)
        ChangeRootContextMenuStrip1.Show(btnBrowse.PointToScreen(pos))
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnOK control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Builds the tree node from path.
    ''' </summary>
    ''' <param name="strStaticPath"></param>
    ''' <param name="strDynamicPath"></param>
    ''' <remarks></remarks>
    Private Sub BuildTreeNodeFromPath(ByVal strStaticPath As String, ByVal strDynamicPath As String)
        ' Clear all items in the folder at the beginning
        tvwCustomFolder.Nodes.Clear()
        ' Build the static part
        If Not String.IsNullOrEmpty(strStaticPath) Then
            tvwCustomFolder.Nodes.Add(New TreeNode(strStaticPath, 0, 1))
        End If

        ' Build the dynamic part
        BuildDynamicTreeNodeFromPath(strDynamicPath)
    End Sub

    ''' <summary>
    ''' Builds the dynamic tree node from path.
    ''' </summary>
    ''' <param name="strPath">The path.</param>
    ''' <remarks></remarks>
    Private Sub BuildDynamicTreeNodeFromPath(ByVal strPath As String)
        Dim pathSeparator As String = "\"
        If (Not String.IsNullOrEmpty(pathSeparator)) AndAlso (Not String.IsNullOrEmpty(pathSeparator.Trim())) Then
            ' BuildPath joins segments with this PathSeparator, so both must stay "\".
            tvwCustomFolder.PathSeparator = pathSeparator 'the PathSeparaotr property could not be set to " " or ""

            ' Empty entries are dropped, so "A\\B\" yields only "A" and "B".
            Dim nodeNames() As String = strPath.Split(pathSeparator.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

            Dim currentNode As TreeNode = Nothing
            ' Dynamic segments hang below the deepest static node. With no static root, the first
            ' segment becomes the root.
            If tvwCustomFolder.Nodes.Count > 0 Then
                currentNode = GetLeafNode(tvwCustomFolder.Nodes(0))
            End If

            For i As Integer = 0 To nodeNames.Count() - 1
                If currentNode Is Nothing Then
                    Dim nodeAddIndex As Integer = tvwCustomFolder.Nodes.Add(New TreeNode(nodeNames(i), 0, 1))
                    currentNode = tvwCustomFolder.Nodes(nodeAddIndex)
                Else
                    Dim nodeAddIndex As Integer = currentNode.Nodes.Add(New TreeNode(nodeNames(i), 0, 1))
                    currentNode = currentNode.Nodes(nodeAddIndex)
                End If
            Next

            ' If both parts are empty, an empty root stands in so Browse has a node to rename. Add
            ' Folder stays off until Browse sets a root.
            If tvwCustomFolder.Nodes.Count = 0 Then
                tvwCustomFolder.Nodes.Add("")
                btnAddFolder.Enabled = False
            End If
            tvwCustomFolder.ExpandAll()
        End If
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnDeleteFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub btnDeleteFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteFolder.Click
        If MessageBox.Show(My.Resources.ConfirmDeleteFolder, My.Resources.ConnectorName, _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Delete the node
            Dim nodeCollection As TreeNodeCollection = tvwCustomFolder.SelectedNode.Nodes
            ' The root has no parent and cannot go through the lifting branch; AfterSelect keeps
            ' Delete disabled while the root is selected.
            Dim selectNode As TreeNode = tvwCustomFolder.SelectedNode
            If nodeCollection.Count = 0 Then
                ' A node without children is simply removed.
                selectNode.Remove()
            Else
                ' The chain is kept by lifting the deleted node's first child, with its subtree,
                ' onto the parent. Deleting B from root\A\B\C leaves root\A\C.
                Dim subNode As TreeNode = nodeCollection(0)
                Dim parentNode As TreeNode = selectNode.Parent
                parentNode.Nodes.Remove(selectNode)
                parentNode.Nodes.Add(subNode)
            End If

            ' Set the focus on the treeview
            Me.tvwCustomFolder.Focus()
        End If
    End Sub
#End Region

#Region " Tree View's Event Handlers "
    ''' <summary>
    ''' Handles the AfterLabelEdit event of the tvwCustomFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.NodeLabelEditEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub tvwCustomFolder_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwCustomFolder.AfterLabelEdit
        ' Hold the current selected node
        Dim currentNode As TreeNode = tvwCustomFolder.SelectedNode
        Dim strFolderName As String = String.Empty

        ' If the event is trigger by Enter key, the tree node info is not refreshed yet
        If Not e.Label Is Nothing Then
            ' Label is Nothing when the edit ends without a change, so the node's current text is
            ' checked instead.
            strFolderName = e.Label.Trim()
        Else
            strFolderName = e.Node.Text.Trim()
        End If

        ' Check to see if the new name is empty
        If strFolderName.Length = 0 Then
            MessageBox.Show(My.Resources.EmptyFolderName, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The edit is cancelled and reopened, so an empty or invalid name cannot be left on
            ' the node.
            e.CancelEdit = True
            Me.tvwCustomFolder.SelectedNode = e.Node 'Restore the selection
            Me.tvwCustomFolder.SelectedNode.BeginEdit()   'Begin edit mode
            Exit Sub
        End If

        ' Verify if the folder name contains any illegal characters
        If FileUtil.FileNameHasIgnoreChar(strFolderName) Then
            MessageBox.Show(My.Resources.InvalidFolderName, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.CancelEdit = True
            Me.tvwCustomFolder.SelectedNode = e.Node 'Restore the selection
            Me.tvwCustomFolder.SelectedNode.BeginEdit()   'Begin edit mode
            Exit Sub
        End If

        ' Restore the selected node in treeview
        e.CancelEdit = True
        Me.tvwCustomFolder.SelectedNode = currentNode
        Me.tvwCustomFolder.SelectedNode.Text = strFolderName
        ' Renaming is only allowed through the menus; clicking a label must not start an edit.
        Me.tvwCustomFolder.LabelEdit = False

        ' Make the delete button enabled since the editing is success already
        btnDeleteFolder.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles the AfterSelect event of the tvwCustomFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.TreeViewEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub tvwCustomFolder_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwCustomFolder.AfterSelect
        ' The root is changed through Browse or typing and is never deleted. Subfolders are the
        ' reverse.
        If e.Node.Parent Is Nothing Then
            btnBrowse.Enabled = True

            btnDeleteFolder.Enabled = False
        Else
            btnBrowse.Enabled = False

            ' Always allow the delete folder
            btnDeleteFolder.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the NodeMouseClick event of the tvwCustomFolder control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.TreeNodeMouseClickEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub tvwCustomFolder_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwCustomFolder.NodeMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Highlight the selection
            tvwCustomFolder.SelectedNode = e.Node

            ' Subfolders get the rename or delete menu; the root gets the change-root menu.
            If Not e.Node.Parent Is Nothing Then
                ' Offer the context menu to change or delete the selected node
                Dim setupDataAdapter As New ReleaseSetupDataAdapter(Me.oSetupData)
                ' The menu is rebuilt on each click, with Delete placed ahead of the link items,
                ' so entries do not pile up.
                LinksContextMenu2.ClearItems()
                Dim previousItem As New List(Of String)
                previousItem.Add(My.Resources.TitleDelete)
                LinksContextMenu2.SetPreviousItems(previousItem)
                LinksContextMenu2.SetupData = setupDataAdapter
                LinksContextMenu2.Show(Me.tvwCustomFolder.PointToScreen(New Point(e.X, e.Y)))

            Else
                ' Change the root node, offer the context menu to change the root node
                ChangeRootContextMenuStrip1.Show(Me.tvwCustomFolder.PointToScreen(New Point(e.X, e.Y)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the menuItemChosen event of the LinksContextMenu2 control.
    ''' </summary>
    ''' <param name="menuItem">The menu item.</param>
    ''' <remarks></remarks>
    Private Sub LinksContextMenu2_menuItemChosen(ByVal menuItem As System.Windows.Forms.ToolStripMenuItem) Handles LinksContextMenu2.menuItemChosen
        Dim beginEditLabel As Boolean = False

        If Not menuItem.HasDropDownItems() Then
            Dim strDisplayName As String = String.Empty

            ' Unlike the add menu, a choice here replaces the selected node's text instead of
            ' adding a child.
            Select Case CType(menuItem.Tag, KfxLinkSourceType)
                Case KfxLinkSourceType.KFX_REL_VARIABLE
                    strDisplayName = "{" & menuItem.Name & "}"
                    dataType = KfxLinkSourceType.KFX_REL_VARIABLE
                Case KfxLinkSourceType.KfxLinkSrcBatchField
                    strDisplayName = "{$" & menuItem.Name & "}"
                    dataType = KfxLinkSourceType.KfxLinkSrcBatchField
                Case KfxLinkSourceType.KfxLinkSrcDocumentIndexField
                    strDisplayName = "{@" & menuItem.Name & "}"
                    dataType = KfxLinkSourceType.KfxLinkSrcDocumentIndexField
                Case KfxLinkSourceType.KfxLinkSrcUnknown
                    beginEditLabel = True
                Case CType(-1, KfxLinkSourceType)   'Delete option
                    ' Delete the folder
                    If menuItem.Text = My.Resources.TitleDelete Then
                        btnDeleteFolder_Click(btnDeleteFolder, New System.EventArgs())
                        Exit Sub
                    End If
            End Select

            If Not Me.tvwCustomFolder.SelectedNode Is Nothing Then
                If Not beginEditLabel Then
                    Me.tvwCustomFolder.SelectedNode.Text = strDisplayName
                Else
                    ' Edit the node name
                    tvwCustomFolder.LabelEdit = True
                    tvwCustomFolder.SelectedNode.BeginEdit()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the Click event of the PathDialogToolStripMenuItem control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub TypePathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TypePathToolStripMenuItem.Click
        ' Use this to add or preset
        Using pathDialog As PathDialog = New PathDialog(tvwCustomFolder.Nodes(0).Text)
            If (pathDialog.ShowDialog(Me) = DialogResult.OK) Then
                ' Only the node text changes here. StaticFolder picks up the new root the next time
                ' Path is read.
                tvwCustomFolder.Nodes(0).Text = pathDialog.DirectoryPath
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Handles the Click event of the BrowseToolStripMenuItem control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub BrowseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseToolStripMenuItem.Click
        ' Use this to change the root node
        If Directory.Exists(_storateFolderItem.StaticFolder) Then
            Me.FolderBrowserDialog1.SelectedPath = _storateFolderItem.StaticFolder
        Else
            Me.FolderBrowserDialog1.SelectedPath = String.Empty
        End If

        If (Me.FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK) Then
            _storateFolderItem.StaticFolder = Me.FolderBrowserDialog1.SelectedPath

            If tvwCustomFolder.Nodes.Count > 0 Then
                tvwCustomFolder.Nodes(0).Text = _storateFolderItem.StaticFolder
                ' Add Folder may have been disabled while the root was an empty placeholder.
                btnAddFolder.Enabled = True
            Else
                tvwCustomFolder.Nodes.Add(New TreeNode(_storateFolderItem.StaticFolder, 0, 1))
            End If
        End If
    End Sub
#End Region

#End Region

#Region " Help "

    Private Sub btnHelp_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles btnHelp.Click
        Me.ShowHelp()
    End Sub

    ''' <summary>
    ''' Help topic shown by ShowHelp for this dialog.
    ''' </summary>
    Protected Friend Overrides Function GetHelpId() As String
        Return "c_expconncustomfolder.html"
    End Function

#End Region
End Class
