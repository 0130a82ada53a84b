Imports System.ComponentModel
Imports Galtarix.TAPCommon.TAPLib


''' <summary>
''' The index constants below match the image list slots set in the designer, where 0 is the folder
''' icon and 1 the file icon.
''' </summary>
Public Class TAPFolderDef
    'defines the icons used to symbolize the two kinds 
    'of nodes stored in the folder definition tree

    'this icon looks like a folder
    Public Const NEW_FOLDER_ICON_INDEX As Integer = 0
    'this icon looks like a piece of paper
    Public Const NEW_FILE_ICON_INDEX As Integer = 1

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        ' disable all controls 
        Me.SuspendLayout()

        ' Everything starts disabled until AddNewNode or EnableControls turns it on.
        Me.addFolderButton.Enabled = False
        Me.deleteFolderButton.Enabled = False
        Me.subfolderTreeview.Enabled = False
        ' Keeps the selected node highlighted while focus is on the Add or Delete button.
        Me.subfolderTreeview.HideSelection = False
        Me.ResumeLayout()
    End Sub

    'define an accessor to the treeView control in case we need it
    Public ReadOnly Property Subfolders() As System.Windows.Forms.TreeView
        Get
            Return Me.subfolderTreeview
        End Get
    End Property

    'define an accessor to the add folder button control in case
    ' we need it
    Public ReadOnly Property AddButton As System.Windows.Forms.Button
        Get
            Return Me.addFolderButton
        End Get
    End Property

    'define an accessor to the delete folder button control 
    'in case we need it
    Public ReadOnly Property DeleteButton As System.Windows.Forms.Button
        Get
            Return Me.deleteFolderButton
        End Get
    End Property

    ' Accessor for the Image List used by the tree.
    ' This can be used when using the nodes folders,
    ' but may need to be referenced when using the
    ' tree for another purpose.
    Public ReadOnly Property ImageList As System.Windows.Forms.ImageList
        Get
            Return Me.folderDefImageList
        End Get
    End Property

#Region "respond to events"

    ''' <summary>
    ''' The buttons only raise events, and changing the tree is left to the host.
    ''' </summary>
    Private Sub addFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addFolderButton.Click
        'This event is thrown when the user clicks 
        'the button to add a subfolder to the selected 
        'node
        RaiseEvent AddFolderClicked()
    End Sub

    Private Sub deleteFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteFolderButton.Click
        'This event is thrown when the user clicks the button to 
        'delete the selected node from the tree
        RaiseEvent DeleteFolderClicked()
    End Sub

    Private Sub subfolderTreeview_AfterSelect(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                    Handles subfolderTreeview.AfterSelect
        'This event is thrown when the user clicks on another node 
        'in the tree.  
        'The nodeSelected parameter contains the tree node selected. 
        RaiseEvent SubfolderNodeSelected(e.Node)
    End Sub

    ''' <summary>
    ''' Pressing Delete removes nothing here, so the host must call DeleteNode. The event fires even
    ''' when no node is selected.
    ''' </summary>
    Private Sub subfolderTreeview_KeyUp(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.KeyEventArgs) _
                                        Handles subfolderTreeview.KeyUp
        ' This event is thrown when the user presses the delete 
        ' key after selecting a node in the tree.  It allows 
        ' the owner of the control a chance to change button 
        ' status, and do cleanup on class members holding the 
        ' author data tree (DeleteSubfolderNode())
        If e.KeyCode = Keys.Delete Then
            'Run only when TAP User requested
            RaiseEvent SubfolderDeleteKeyPressed()
        End If

    End Sub

#End Region
#Region "events"

    Public Event SubfolderNodeSelected(ByVal nodeSelected As System.Windows.Forms.TreeNode)
    Public Event AddFolderClicked()
    Public Event DeleteFolderClicked()
    Public Event SubfolderDeleteKeyPressed()
#End Region

#Region "TAP references to treeview"

    'this method is used to set a reference to a folder in the 
    'folder definition tree structure.
    'If there are no nodes, the node is added as a root level 
    'node.
    'If there are root level nodes, the node is added as a child 
    'organization discode of the selected node.
    'The text used to display the node (discodeText) is 
    'required.
    'The discode structure formatted with the ToString function
    'is the unique key used to identify the node inside the tree

    Public Sub AddNewNode _
    (ByVal nodeText As String, ByVal tag As Object, _
        Optional ByVal imageIndex As Integer = 0, _
        Optional ByVal seletedImageIndex As Integer = -1)
        Dim newNode As System.Windows.Forms.TreeNode
        Dim key As String

        'add the node to the first tree view level 
        '(entire organization structure) if no nodes exist
        Me.subfolderTreeview.Enabled = True

        ' Nodes.Count counts only root-level nodes, so this branch runs only for an empty tree.
        If Me.subfolderTreeview.Nodes.Count = 0 Then
            key = "0"
            newNode = Me.subfolderTreeview.Nodes.Add(key, nodeText, imageIndex)
        Else
            'get the selected node and add as a child
            Dim leafNode As System.Windows.Forms.TreeNode = Me.GetLeafNode
            'set the key to indicate the ParentKey and the Child key
            key = (leafNode.Level + 1).ToString
            ' The new node goes under the deepest node of the first branch, not under the selected
            ' node. Its key is its depth, so under a leaf at Level 2 the key is "3". When nodes
            ' are added only here, the tree stays one chain keyed "0", "1", "2" and so on.
            newNode = leafNode.Nodes.Add(key, nodeText, imageIndex)
        End If

        newNode.Tag = tag
        ' A value of -1 means the node shows the same icon whether or not it is selected.
        If seletedImageIndex > -1 Then
            newNode.SelectedImageIndex = seletedImageIndex
        Else
            newNode.SelectedImageIndex = imageIndex
        End If

        ' Setting SelectedNode raises AfterSelect, so the host also gets SubfolderNodeSelected for
        ' the new node before this method returns.
        Me.subfolderTreeview.SelectedNode = newNode

        'discode nodes are folders by definition, so enable 
        'the Delete folder button.
        Me.deleteFolderButton.Enabled = True

    End Sub

    Public Sub DeleteNode(ByVal node As System.Windows.Forms.TreeNode)
        'delete the specified commponent
        Me.subfolderTreeview.Nodes.Remove(node)

        'disable or enable the Delete folder button 
        'based on how many nodes remain
        '... if last, also disable folder <TreeView>
        If Me.subfolderTreeview.Nodes.Count = 0 Then
            ' Only root-level nodes are counted, so the button and the tree turn off only once no
            ' root node is left.
            Me.deleteFolderButton.Enabled = False
            Me.subfolderTreeview.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' currentNode must not be Nothing, since its Nodes are read at once.
    ''' </summary>
    Public Function GetLeafNode _
        (ByVal currentNode As System.Windows.Forms.TreeNode) _
        As System.Windows.Forms.TreeNode

        'This method can be used to get the end node of a branch
        'in the tree.
        'If currentNode has no child nodes, 
        'the function returns currentNode.
        'If current node has child nodes, it returns the first child 
        'node that has no child nodes.
        'If the parent node of a branch does not have child nodes, it
        'is not a "leaf node" by definition, but the logic is written
        'to return the parent node in that case, since presumably
        'it is the theoretic end of the branch.
        Dim node As System.Windows.Forms.TreeNode


        ' if this node has no children, 
        ' return this node
        If currentNode.Nodes.Count = 0 Then
            Return currentNode
        End If

        ' Both branches return on the first pass, so only the first child is ever looked at. If
        ' the children are A (with children) and B (no children), the result comes from A's branch
        ' and B is never returned.
        For Each node In currentNode.Nodes
            'if the current node has no children, 
            'return it (it is a leaf node)
            'if the current node has children, 
            'call this recursively
            If node.Nodes.Count > 0 Then
                Return Me.GetLeafNode(node)

            Else
                Return (node)
            End If

        Next
        'if there are no nodes in currentnode.nodes,
        'return nothing
        Return Nothing

    End Function

    ''' <summary>
    ''' The buttons and tree follow this panel's own Enabled state. With no nodes the Delete button
    ''' stays off and the tree is left as it is.
    ''' </summary>
    Public Sub EnableControls()
        ''Enable controls after server is connected (RegisterString)

        Me.addFolderButton.Enabled = Me.Enabled

        If Me.subfolderTreeview.Nodes.Count > 0 Then
            Me.subfolderTreeview.Enabled = Me.Enabled
            Me.deleteFolderButton.Enabled = Me.Enabled
        Else
            Me.deleteFolderButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty tree, so callers must check the result before using it.
    ''' </summary>
    Public Function GetLeafNode() As System.Windows.Forms.TreeNode
        'This function finds the end node in the first branch 
        'in the tree.  
        'Usually, there is only one end node in the tree, but since the 
        'interface allows the user to arbitrarily add fields at 
        'any level, there are theoretically many end nodes.
        'see the overload for this function for details.

        If Me.subfolderTreeview.Nodes.Count = 0 Then
            Return Nothing
        Else
            Return Me.GetLeafNode(Me.subfolderTreeview.Nodes(0))
        End If
    End Function

#End Region
End Class
