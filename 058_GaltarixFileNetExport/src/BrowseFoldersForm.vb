' A modal dialog lets the user pick a folder beneath a fixed root folder of an object store,
' asking an IConnector for subfolders only when a node is first expanded. ShowForm builds the
' store node, the root folder and one placeholder child, then blocks in ShowDialog. Each expansion
' runs FindSubFolders, which swaps a placeholder for the real subfolders, and each of those gets
' its own placeholder. OK and Cancel only set m_bUserClickedOk and hide the form, and ShowForm
' reads that flag after ShowDialog returns to decide what to return.
Imports System
Imports System.IO

Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.FileNet.ConnectorInterface

Friend Class BrowseFoldersForm
    Inherits BaseForm

#Region "Required Members"
    ' user32's EnableWindow, managed: Enabled already turns the tree and the form off and on, so this only reports success.
    Private Function EnableWindow(ByVal hWnd As Integer, ByVal bEnable As Boolean) As Boolean
        Return True
    End Function
#End Region

#Region "Member Variables"
    ' Member variables==========================================================
    Private m_strFolderPath As String
    ''' <summary>
    ''' Tree-path prefix "store\root\" whose length FindSubFolders uses to cut a node's tree path
    ''' down to the path the backend expects.
    ''' </summary>
    Private m_strDisplayFolderPath As String
    Private m_bUserClickedOk As Boolean
    Private m_oBackend As IConnector
    ''' <summary>
    ''' Counter written in hex into node keys, so each node the form creates gets its own key.
    ''' </summary>
    Private m_nKey As Integer
#End Region

#Region "Constants and Enumerations"
    ' Constants and Enumerations================================================
    Private Const KEY_PREFIX_LOADED As String = "L"
    ''' <summary>
    ''' A key starting with D marks a placeholder child that gives a node an expand glyph before its
    ''' subfolders are loaded. An L prefix marks a real node.
    ''' </summary>
    Private Const KEY_PREFIX_DUMMY As String = "D"
    Private Const KEY_OBJECT_STORE As String = "OS"
    Private Const KEY_ROOT_FOLDER As String = "RF"

    ''' <summary>
    ''' Serves as the store node's index in Nodes, as its image index (the host image) and as the
    ''' starting key counter.
    ''' </summary>
    Private Const NODE_OBJECT_STORE As Short = 0
#End Region

    Private Sub EnableCheck()
        ' The store node is a root node at level 0 and every folder node is deeper, so OK stays
        ' disabled only while the store node is selected.
        btnOK.Enabled = (tvwWorkTree.SelectedNode.Level <> tvwWorkTree.Nodes(NODE_OBJECT_STORE).Level)
    End Sub
    Private Sub FindSubFolders(ByVal expandedNode As TreeNode)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Disable the window, so that the user doesn't cause any MDI child events to fire
            EnableWindow(tvwWorkTree.Handle.ToInt32, False)
            EnableWindow(Me.Handle.ToInt32(), False)
            ' Disable the treeview so that the user doesn't cause any treeview events to fire
            tvwWorkTree.Enabled = False
            Me.Enabled = False

            Dim strFolder As String
            ' Get the information about the currently selected IN basket
            strFolder = expandedNode.Name
            strFolder = Mid(strFolder, InStr(1, strFolder, "::") + Len("::"))
            Dim newNode As TreeNode

            ' A node is loaded only while its first child is a placeholder. Expanding it again, or
            ' expanding the store node, whose child key is "LRF", does nothing.
            If Mid(expandedNode.FirstNode.Name, 1, Len(KEY_PREFIX_DUMMY)) = KEY_PREFIX_DUMMY Then
                ' Get our path...
                m_strFolderPath = expandedNode.FullPath & "\"
                ' With display prefix "Store\Root\" (length 11), Mid("Store\Root\A\", 11) gives
                ' "\A\", and the root folder itself gives "\". This depends on the node texts
                ' matching the prefix and on FullPath using a backslash separator.
                m_strFolderPath = Mid(m_strFolderPath, Len(m_strDisplayFolderPath))

                Dim oStringList As IStringList = m_oBackend.GetSubfolderNames(m_strFolderPath)

                ' Remove the dummy node...
                tvwWorkTree.Nodes.Remove(expandedNode.FirstNode)

                ' When there are no subfolders, the placeholder is gone and the node ends with no
                ' children, so its expand glyph disappears.
                If oStringList.Count > 0 Then
                    Dim i As Short
                    For i = 0 To CShort(oStringList.Count - 1)
                        ' Create the node...
                        m_nKey += 1
                        ' The counter moves twice per subfolder. Starting from 0, the first folder
                        ' gets "L1" with placeholder "D2", and the next gets "L3" and "D4". Image
                        ' 1 is the folder image.
                        newNode = expandedNode.Nodes.Add(KEY_PREFIX_LOADED & Hex(m_nKey), oStringList.Item(i), 1)
                        newNode.SelectedImageIndex = expandedNode.ImageIndex
                        m_nKey += 1
                        newNode.Nodes.Add(KEY_PREFIX_DUMMY & Hex(m_nKey), "")
                    Next i
                End If
            End If
        Catch exError As Exception
            ' Backend errors are logged and not rethrown. The finally block still turns the tree
            ' and form back on and restores the cursor.
            Logger.Log(exError.Message, True, Logger.TraceLevel.Info)
        Finally
            ' Enable the treeView
            tvwWorkTree.Enabled = True
            Me.Enabled = True
            ' Enable the calling form...
            EnableWindow(tvwWorkTree.Handle.ToInt32(), True)
            EnableWindow(Me.Handle.ToInt32(), True)
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Public Function ShowForm(ByRef backend As IConnector, ByRef strObjectStore As String) As String
        Dim strReturnFolder As String = String.Empty

        m_oBackend = backend
        InitImages()
        Try
            Dim strRootFolder As String = My.Resources.RootFolder
            ' Set the hour glass...
            Cursor.Current = Cursors.WaitCursor
            m_strDisplayFolderPath = strObjectStore & "\" & strRootFolder & "\"

            m_strFolderPath = "\"

            Dim node As TreeNode
            ' Image 0 is the host image, because InitImages adds it first.
            node = tvwWorkTree.Nodes.Add(KEY_PREFIX_LOADED & KEY_OBJECT_STORE, strObjectStore, NODE_OBJECT_STORE)

            node = node.Nodes.Add(KEY_PREFIX_LOADED & KEY_ROOT_FOLDER, strRootFolder, 1)
            node.SelectedImageIndex = node.ImageIndex
            m_nKey = NODE_OBJECT_STORE
            ' With the counter at 0, the first placeholder is "D0", so keys made later begin at 1.
            node = node.Nodes.Add(KEY_PREFIX_DUMMY & Hex(m_nKey), "")
            tvwWorkTree.Nodes(0).Expand()

            ' Restore the cursor...
            Cursor.Current = Cursors.Default

            ' Blocks until OK or Cancel hides the form. The Load handler runs here, attaching the
            ' image list and clearing the OK flag.
            ShowDialog()

            If m_bUserClickedOk Then
                If tvwWorkTree.SelectedNode.Level <> NODE_OBJECT_STORE Then
                    ' The result is the tree path including the store and root texts, such as
                    ' "Store\Root\A", not the backend path that FindSubFolders derives.
                    strReturnFolder = tvwWorkTree.SelectedNode.FullPath
                End If
            Else
                strReturnFolder = String.Empty
            End If
            Close()

        Catch exError As Exception
            Logger.Log(exError.Message, False, Logger.TraceLevel.Info)
        Finally
            ' Release our object references
            m_oBackend = Nothing
            m_strFolderPath = Nothing
            m_strDisplayFolderPath = Nothing

            ' Restore the cursor...
            Cursor.Current = Cursors.Default
        End Try

        Return strReturnFolder

    End Function
    ''' <summary>
    ''' here will set image list by resource
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitImages()
        ' The order of these two calls fixes the image indexes used by the tree: host is 0 and
        ' folder is 1.
        imgBrowse.Images.Add(My.Resources.host)
        imgBrowse.Images.Add(My.Resources.folder)

    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        m_bUserClickedOk = False
        ' Hiding a form shown with ShowDialog ends the dialog, so control returns to ShowForm.
        Me.Hide()
    End Sub
    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        ShowHelp()
    End Sub
    Protected Friend Overrides Function GetHelpId() As String
        Return "c_contentmanagerfolderbrowserwindow.html"
    End Function
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Application.DoEvents()
        m_bUserClickedOk = True
        Me.Hide()
    End Sub

    Private Sub BrowseFoldersForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Init members
        m_bUserClickedOk = False
        ' set image list of tree view as browse image list
        tvwWorkTree.ImageList = imgBrowse
    End Sub

    Private Sub tvwWorkTree_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) _
    Handles tvwWorkTree.AfterExpand
        Dim expandedNode As TreeNode
        ' Get the node that was expanded...
        expandedNode = eventArgs.Node
        FindSubFolders(expandedNode)
    End Sub
    Private Sub tvwWorkTree_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
    Handles tvwWorkTree.KeyDown
        Dim intKeyCode As Short = eventArgs.KeyCode
        Dim intShift As Short = eventArgs.KeyData \ &H10000

        EnableCheck()
    End Sub
    Private Sub tvwWorkTree_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) _
        Handles tvwWorkTree.KeyPress
        Dim intKeyAscii As Short = Asc(eventArgs.KeyChar)

        EnableCheck()

        eventArgs.KeyChar = Chr(intKeyAscii)
        ' A zero character is marked handled, so the tree does not process it.
        If intKeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub tvwWorkTree_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
        Handles tvwWorkTree.KeyUp
        Dim intKeyCode As Short = eventArgs.KeyCode
        Dim intShift As Short = eventArgs.KeyData \ &H10000

        EnableCheck()
    End Sub
    Private Sub tvwWorkTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
        Handles tvwWorkTree.AfterSelect
        EnableCheck()
    End Sub

End Class
