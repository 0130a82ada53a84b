Imports Galtarix.Documentum.ConnectorInterface

''' <summary>
''' What the object browser picks: the storage folder, the exception folder, a virtual document or a workflow.
''' </summary>
Public Enum EBrowserMode
    ''' <summary>
    ''' The values 0 to 3 match the numbers SetupForm passes to ShowForm, such as 1 for the
    ''' exception folder and 3 for a workflow.
    ''' </summary>
    Folder = 0
    Exception = 1
    Virtual = 2
    Workflow = 3
End Enum

''' <summary>
''' Browses the repository's cabinets and folders (with the virtual documents or workflows in them) and puts the choice into
''' the setup's BackendEntity. ShowForm shows it as a dialog; DialogResult tells whether a choice was made.
''' </summary>
Public Class ObjectBrowserForm
    Inherits Form

    ''' <summary>
    ''' Each node's tag marks its kind, and AfterSelect compares it with the tag the current mode
    ''' wants.
    ''' </summary>
    Private Const FOLDER_TAG As String = "F"
    Private Const VDOC_TAG As String = "V"
    Private Const WORKFLOW_TAG As String = "W"
    ''' <summary>
    ''' Text of the placeholder child that a folder holds until it is first expanded.
    ''' </summary>
    Private Const LOADING As String = "..."

    Private ReadOnly m_oSetup As Setup
    Private m_eMode As EBrowserMode

    Friend WithEvents tvwObjects As New TreeView With {.Name = "tvwObjects", .Dock = DockStyle.Fill, .HideSelection = False}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .Enabled = False}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Friend Sub New(ByVal setup As Setup)
        m_oSetup = setup
        Size = New Size(420, 480)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        CancelButton = cmdCancel
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .AutoSize = True}
        buttons.Controls.AddRange(New Control() {cmdCancel, cmdOK})
        Controls.Add(tvwObjects)
        Controls.Add(buttons)
    End Sub

    Private ReadOnly Property Connector As IConnector
        Get
            Return m_oSetup.Connector
        End Get
    End Property

    Public Sub ShowForm(ByVal mode As EBrowserMode)
        m_eMode = mode
        Text = mode.ToString()
        ' DialogResult, the OK button and the tree are reset so nothing from an earlier showing
        ' carries over. Only the cabinets are loaded up front.
        DialogResult = DialogResult.None
        cmdOK.Enabled = False
        tvwObjects.Nodes.Clear()
        For Each cabinet As KeyValuePair(Of String, String) In Connector.GetCabinets()
            AddNode(tvwObjects.Nodes, cabinet.Key, cabinet.Value, FOLDER_TAG)
        Next
        ShowDialog()
    End Sub

    Private Sub AddNode(ByVal nodes As TreeNodeCollection, ByVal key As String, ByVal text As String, ByVal kind As String)
        Dim node As TreeNode = nodes.Add(key, text)
        node.Tag = kind
        ' Only folders get the placeholder, so only they show an expander; virtual document and
        ' workflow nodes are leaves.
        If kind = FOLDER_TAG Then node.Nodes.Add(LOADING)
    End Sub

    ''' <summary>
    ''' Lists a folder's sub-folders, and its virtual documents or workflows as the mode asks, when it is first opened.
    ''' </summary>
    Private Sub tvwObjects_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tvwObjects.BeforeExpand
        Dim node As TreeNode = e.Node
        ' A folder that has already been expanded no longer holds the lone placeholder, so its
        ' children are not fetched a second time.
        If node.Nodes.Count <> 1 OrElse node.Nodes(0).Text <> LOADING Then Return
        node.Nodes.Clear()
        For Each folder As KeyValuePair(Of String, String) In Connector.GetFolders(node.Text, node.Name)
            AddNode(node.Nodes, folder.Key, folder.Value, FOLDER_TAG)
        Next
        If m_eMode = EBrowserMode.Virtual Then
            For Each vdoc As KeyValuePair(Of String, String) In Connector.GetVirtualDocs(node.Name)
                ' Virtual document nodes are named with a V prefix on their key.
                AddNode(node.Nodes, VDOC_TAG & vdoc.Key, vdoc.Value, VDOC_TAG)
            Next
        ElseIf m_eMode = EBrowserMode.Workflow Then
            For Each process As KeyValuePair(Of String, String) In Connector.GetAllWorkflows(node.Text, node.Name)
                AddNode(node.Nodes, process.Key, process.Value, WORKFLOW_TAG)
            Next
        End If
    End Sub

    Private Function Wanted() As String
        Select Case m_eMode
            Case EBrowserMode.Virtual : Return VDOC_TAG
            Case EBrowserMode.Workflow : Return WORKFLOW_TAG
            ' Folder and Exception modes both pick folders.
            Case Else : Return FOLDER_TAG
        End Select
    End Function

    Private Sub tvwObjects_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwObjects.AfterSelect
        ' OK is enabled only when the selected node's kind matches the mode, so cmdOK_Click always
        ' has a selected node of the right kind.
        cmdOK.Enabled = e.Node IsNot Nothing AndAlso CStr(e.Node.Tag) = Wanted()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim node As TreeNode = tvwObjects.SelectedNode
        Dim entity As BackendEntity = m_oSetup.BackendEntity
        Select Case m_eMode
            Case EBrowserMode.Folder
                entity.StorageName = node.Text
                entity.StorageID = node.Name
                ' FullPath joins the node texts, so cabinet Finance with folder Invoices gives
                ' /Finance/Invoices. StorageID is the folder's key.
                entity.FolderPath = "/" & node.FullPath.Replace(tvwObjects.PathSeparator, "/")
            Case EBrowserMode.Exception
                ' The exception folder keeps its full path in ExceptionName and its key in
                ' ExceptionID, but not its bare name.
                entity.ExceptionName = "/" & node.FullPath.Replace(tvwObjects.PathSeparator, "/")
                entity.ExceptionID = node.Name
            Case EBrowserMode.Workflow
                entity.RouterLoc = node.Text
                entity.RouterID = node.Name
            Case EBrowserMode.Virtual
                ' The chosen virtual document first, then each folder up to its cabinet.
                entity.VirtualDocumentName.Clear()
                entity.VirtualDocumentKey.Clear()
                ' For vdoc D in folder F of cabinet C, the names become D, F, C. The keys start
                ' with D's V-prefixed key, followed by F's key and C's key.
                Dim n As TreeNode = node
                While n IsNot Nothing
                    entity.VirtualDocumentName.Add(n.Text)
                    entity.VirtualDocumentKey.Add(n.Name)
                    n = n.Parent
                End While
        End Select
        ' Setting DialogResult to OK closes the dialog and tells the caller that a choice was
        ' stored.
        DialogResult = DialogResult.OK
    End Sub

End Class
