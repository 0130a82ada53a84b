' Event handlers for the part of the setup form that defines the storage location and the document
' settings. The storage tree holds a browsed root, or a chain of virtual-document nodes, under
' which folders are added or removed. Folder links in m_oSetupData.Links use destination keys of
' the form "SO:_<level>::<attribute>", so each key follows its node's depth in the tree. On the
' document side, choosing an object type rebuilds the document link table, and the search dialog
' marks search attributes with a trailing "*" on the row name and the link key. Shared flags such
' as m_bNoUpdate, m_bNoQuestion, m_bLinkLoading and m_bAppLoading stop events raised by the code's
' own changes from being handled again. Most user edits end by setting isValueChange and enabling
' btnApply.
Imports Galtarix.Documentum.Utility
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Connector
Imports Galtarix.ReleaseLib
Imports System.ComponentModel

Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports System.Runtime.InteropServices

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            Dim nIndex As Int16
            ' The button stays disabled while the browser dialog is open, so it cannot be opened
            ' twice; the Finally block turns it back on on every exit path, including the early
            ' Cancel exit.
            cmdBrowse.Enabled = False
            If chkVirtDocs.Checked Then
                ' The browser mode follows the virtual-documents checkbox; on OK the browser
                ' leaves its result in m_oSetup.BackendEntity, which is read below.
                frmBrowser.ShowForm(EBrowserMode.Virtual)
            Else
                frmBrowser.ShowForm(EBrowserMode.Folder)
            End If
            With frmBrowser
                Select Case .DialogResult
                    Case Windows.Forms.DialogResult.Cancel
                        cmdBrowse.Enabled = True
                        Exit Sub
                    Case Windows.Forms.DialogResult.OK
                        ' This is the normal folder case: a storage was picked and virtual
                        ' documents are off, so the single root node is renamed in place or
                        ' created, with image index 2.
                        If m_oSetup.BackendEntity.StorageName <> String.Empty And chkVirtDocs.CheckState = CheckState.Unchecked Then
                            Me.isValueChange = True
                            'Edit or Save or Insert?
                            btnApply.Enabled = True
                            If tvwStorageLoc.Nodes.Count > 0 Then
                                tvwStorageLoc.Nodes.Item(0).Name = (m_oSetup.BackendEntity.StorageID)
                                tvwStorageLoc.Nodes.Item(0).Text = (m_oSetup.BackendEntity.StorageName)
                            Else
                                tvwStorageLoc.Nodes.Add((m_oSetup.BackendEntity.StorageID), (m_oSetup.BackendEntity.StorageName), 2, 2)
                            End If
                            tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes.Item(0)
                            ' The new root becomes the selected node, so the folder object type
                            ' combo and link table must be made to match it.
                            SetFolderObjectTypeForTreeviewNode()
                            ' When the first storage link row still carries a source, it is
                            ' cleared and its type set to -1, and the folder link for level 0 is
                            ' recorded under the key "SO:_0::<destination display name>".
                            If Not String.IsNullOrEmpty(lksStorage.Rows(0).Source.Text) Or lksStorage.Rows(0).Source.AscentDataType <> -1 Then
                                lksStorage.Rows(0).SetSourceText(String.Empty)
                                lksStorage.Rows(0).Source.AscentDataType = CType(-1, Galtarix.ReleaseLib.KfxIndexFieldType)
                                'populate the link data with the object name
                                Try
                                    ' Any exception from Add is handled by updating the entry
                                    ' already stored under the same key, so a repeated browse
                                    ' still leaves one link for that destination.
                                    m_oSetupData.Links.Add(lksStorage.Rows(0).SourceText, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_SOURCETYPE_INDEXFIELD, "SO:_" & 0 & "::" & lksStorage.Rows(0).Destination.DisplayName)
                                Catch ex As Exception
                                    With m_oSetupData.Links.Item("SO:_" & 0 & "::" & lksStorage.Rows(0).Destination.DisplayName)
                                        .Source = lksStorage.Rows(0).SourceText
                                        .SourceType = Galtarix.ReleaseLib.KfxLinkSourceType.KFX_SOURCETYPE_INDEXFIELD
                                    End With
                                End Try
                            End If
                            'Enable buttons
                            cmdAdd.Enabled = True
                            ' With a root in place, subfolders can now be added, so focus moves to
                            ' the Add button.
                            cmdAdd.Focus()
                        ElseIf chkVirtDocs.CheckState <> CheckState.Unchecked Then
                            ' In virtual-document mode the tree is rebuilt from the backend lists,
                            ' so any existing root and its subtree are dropped first.
                            If tvwStorageLoc.Nodes.Count > 0 Then _
                                tvwStorageLoc.Nodes.Remove(tvwStorageLoc.Nodes.Item(0))
                            Me.isValueChange = True
                            'Edit or Save or Insert?
                            btnApply.Enabled = True
                            ' The lists are walked from last to first: the last entry becomes the
                            ' root and each earlier entry is added as a child of the node keyed by
                            ' the entry after it. For example, names [A,B,C] with keys [k0,k1,k2]
                            ' give C (k2) as the root, B under k2 and A under k1. Entries with an
                            ' empty name are skipped.
                            For nIndex = CShort(m_oSetup.BackendEntity.VirtualDocumentName.Count - 1) To 0 Step -1
                                If m_oSetup.BackendEntity.VirtualDocumentName.Item(CInt(nIndex)) <> String.Empty Then
                                    If nIndex = m_oSetup.BackendEntity.VirtualDocumentName.Count - 1 Then
                                        'Last folder in the collection
                                        tvwStorageLoc.Nodes.Add(m_oSetup.BackendEntity.VirtualDocumentKey.Item(CInt(nIndex)), _
                                        m_oSetup.BackendEntity.VirtualDocumentName.Item(CInt(nIndex)), 3, 3)
                                    Else
                                        'Node insertion
                                        tvwStorageLoc.Nodes.Find(m_oSetup.BackendEntity.VirtualDocumentKey.Item(CInt(nIndex + 1)), True)(0).Nodes.Add(m_oSetup.BackendEntity.VirtualDocumentKey.Item(CInt(nIndex)), _
                                                                    m_oSetup.BackendEntity.VirtualDocumentName.Item(CInt(nIndex)), 3, 3)
                                    End If
                                End If
                            Next
                        End If
                End Select
                ' Lets the form repaint after the dialog closes and before the tree is refreshed
                ' in Finally.
                System.Windows.Forms.Application.DoEvents()
            End With
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        Finally
            tvwStorageLoc.Refresh()
            cmdBrowse.Enabled = True
        End Try
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            Dim tmpNode As System.Windows.Forms.TreeNode
            Dim nIndex As Int16

            ' The assert only fires in debug builds; the If below guards release builds when the
            ' tree is empty.
            Debug.Assert(tvwStorageLoc.Nodes.Count > 0, String.Empty)
            If tvwStorageLoc.Nodes.Count >= 1 Then
                If tvwStorageLoc.SelectedNode IsNot Nothing Then
                    ' The exception options only make sense once at least one subfolder exists, so
                    ' they are switched on with the first Add.
                    If fraException.Enabled = False Then
                        fraException.Enabled = True
                        optNewObj.Enabled = True
                        optException.Enabled = True
                    End If
                    ' add a new subfolder to the selected node and change its
                    ' key value so that it is a unique value
                    nIndex = CShort(tvwStorageLoc.GetNodeCount(True))
                    ' The loop follows first children down to the deepest node, so the new folder
                    ' is always appended at the end of the chain, whichever node was selected.
                    tmpNode = tvwStorageLoc.SelectedNode
                    While tmpNode.Nodes.Count > 0
                        tmpNode = tmpNode.Nodes.Item(0)
                    End While
                    'Node insertion
                    tmpNode = tmpNode.Nodes.Add(FOLDER_PREFIX & nIndex, My.Resources.RES_NEW_FOLDER_NAME, 2, 2)
                    ' Selecting the new node raises AfterSelect, which sets the folder object type
                    ' for it; the call below repeats this directly.
                    tvwStorageLoc.SelectedNode = tmpNode
                    tvwStorageLoc.SelectedNode.Expand()
                    ' make sure the new node is visible in the treeview
                    tvwStorageLoc.SelectedNode.EnsureVisible()
                    ' set the folder object type for this node 
                    SetFolderObjectTypeForTreeviewNode()
                    ' add the folder index into the object type array and initialize
                    ReDim Preserve m_nFolderObjectTypeIdx(nIndex)
                    ' ReDim Preserve keeps the existing entries, so the flags of earlier folders
                    ' survive and the new slot starts at its default.
                    ReDim Preserve m_bFolderAttrLinked(nIndex)
                    ' Marks that the folder being filled came from Add;
                    ' FillLinksForFolderObjectType reads this state.
                    m_bAddClicked = True
                    ' Setting SelectedIndex to the value it already has raises no
                    ' SelectedIndexChanged, so the links are filled directly in that case;
                    ' otherwise the assignment raises the event, whose handler fills them.
                    If cboFolderObjectType.SelectedIndex = 0 Then
                        FillLinksForFolderObjectType()
                    Else
                        cboFolderObjectType.SelectedIndex = 0
                    End If

                End If
            End If
            ' This runs even when no node was added, so Remove becomes available after any Add
            ' click that does not throw.
            cmdRemove.Enabled = True

            cboFolderObjectType.Focus()
            isValueChange = True
            'Edit or Save or Insert?
            btnApply.Enabled = True
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click

        Dim strMessage As String
        Dim buttonClicked As DialogResult
        Dim tmpNode As TreeNode = Nothing
        Dim nInx As Short
        Dim nLevle As Short
        Dim nMaxLevel As Short
        Dim tmpLink As Link

        Try
            ' Processes pending UI messages before the confirmation box is shown.
            System.Windows.Forms.Application.DoEvents()

            strMessage = My.Resources.RES_MSG_REMOVE_SUBFOLDERS

            buttonClicked = System.Windows.Forms.MessageBox.Show(strMessage, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If buttonClicked = DialogResult.Yes Then

                ' The root alone cannot be removed; a remove needs at least one subfolder besides
                ' it.
                If tvwStorageLoc.GetNodeCount(True) > 1 Then
                    ' The parent is saved before removal, because it becomes the new selection
                    ' afterwards.
                    tmpNode = tvwStorageLoc.SelectedNode.Parent
                    nLevle = CShort(tvwStorageLoc.SelectedNode.Level)
                    nMaxLevel = CShort(tvwStorageLoc.GetNodeCount(True))
                    ' Links are dropped for the selected level and for every deeper level, up to
                    ' the node count. For example, removing a level-1 node from a three-node chain
                    ' clears links whose destination contains "SO:_1", "SO:_2" or "SO:_3".
                    For nInx = nLevle To nMaxLevel
                        Dim lstRemove As New System.Collections.Generic.List(Of String)
                        For Each tmpLink In m_oSetupData.Links
                            If tmpLink.Destination.Contains("SO:_" & nInx) Then
                                lstRemove.Add(tmpLink.Destination)
                            End If
                        Next tmpLink
                        ' Destinations are gathered first and removed afterwards, so the Links
                        ' collection is not changed while it is being enumerated.
                        For Each strDest As String In lstRemove
                            m_oSetupData.Links.Remove(strDest)
                        Next
                    Next

                    ' The node is looked up by key across the whole tree and removed together with
                    ' its subtree.
                    tvwStorageLoc.Nodes.Remove(tvwStorageLoc.Nodes.Find(tvwStorageLoc.SelectedNode.Name, True)(0))
                    ' Clearing the cache makes sure neither NodeClick nor AfterSelect treats the
                    ' parent as already current and returns early.
                    m_oStorageNodeCache = Nothing
                    tvwStorageLoc.SelectedNode = tmpNode
                    ' Both handlers are called directly, so selecting the parent updates the
                    ' folder object type and the storage layout just as a user click would.
                    tvwStorageLoc_NodeClick(tvwStorageLoc, (New System.Windows.Forms.TreeNodeMouseClickEventArgs(tmpNode, System.Windows.Forms.MouseButtons.None, 0, 0, 0)))
                    Dim args As New TreeViewEventArgs(tmpNode)
                    tvwStorageLoc_AfterSelect(tvwStorageLoc, args)
                    Me.isValueChange = True
                    'Edit or Save or Insert?
                    btnApply.Enabled = True
                End If
            End If

            ' When only the root (or nothing) remains, there is no subfolder for the exception
            ' options to act on, so they are turned off.
            If tvwStorageLoc.GetNodeCount(True) <= 1 Then
                If fraException.Enabled Then
                    fraException.Enabled = False
                    optNewObj.Enabled = False
                    optException.Enabled = False
                End If
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub
    Private Sub tvwStorageLoc_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwStorageLoc.NodeMouseClick
        ' A click on the node already cached as current is ignored, so its controls are not
        ' reloaded.
        If Equals(eventArgs.Node, m_oStorageNodeCache) Then Return
        tvwStorageLoc.SelectedNode = eventArgs.Node
    End Sub

    ''' <summary>
    ''' Raised by user selection and also by cmdAdd setting SelectedIndex to 0; either way the
    ''' folder link table is rebuilt for the chosen type.
    ''' </summary>
    Private Sub cboFolderObjectType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFolderObjectType.SelectedIndexChanged

        Try
            ' set values to object link table according to selected object type
            FillLinksForFolderObjectType()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    Private Sub optNewObj_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optNewObj.CheckedChanged
        If (sender.Checked) Then
            ' A change raised before the form holds any controls is not counted as an edit.
            If Me.Controls.Count > 0 Then
                Me.isValueChange = True
                'Edit or Save or Insert?
                btnApply.Enabled = True
            End If
        End If
    End Sub

    Private Sub optException_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optException.CheckedChanged
        If (sender.Checked) Then
            Me.isValueChange = True
            'Edit or Save or Insert?
            btnApply.Enabled = True
        End If
    End Sub

    Private Sub chkVirtDocs_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkVirtDocs.CheckStateChanged

        Try
            Dim buttonClicked As DialogResult
            Dim tmpLink As Link
            Dim msg = String.Empty
            ' One-shot guard: when the user declines, the checkbox is set back, which raises this
            ' event again; the flag makes that second call clear itself and return without
            ' prompting or clearing anything.
            If Me.m_bNoUpdate Then
                m_bNoUpdate = False
                Exit Sub
            End If
            If chkVirtDocs.CheckState = CheckState.Checked Then
                ' Switching modes discards the current tree, so the user confirms first, but only
                ' when there is something to lose.
                If tvwStorageLoc.Nodes.Count > 0 Then
                    msg = My.Resources.RES_MSG_REMOVE_STORE_DEFINITIONS

                    buttonClicked = System.Windows.Forms.MessageBox.Show(msg, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If buttonClicked = DialogResult.No Then
                        'Set No Update Flag
                        m_bNoUpdate = True
                        chkVirtDocs.CheckState = CheckState.Unchecked
                        Exit Sub
                    End If
                End If
                ' Virtual documents are being used, so object type selections are invalid
                m_oSetup.BackendEntity.StorageName = String.Empty
                Me.isValueChange = True
                'Edit or Save or Insert?
                btnApply.Enabled = True
                ' Removes the root together with its subtree, resets the folder controls to the
                ' root state, empties the storage link table and drops every folder link whose
                ' destination contains "SO:_".
                If tvwStorageLoc.Nodes.Count > 0 Then
                    tvwStorageLoc.Nodes.RemoveAt(0)
                    SetFolderControlsForRoot()
                    ' clear link table of existing links
                    lksStorage.RemoveAllRows()
                    ' remove all links with folder object types
                    Dim lstRemove As New System.Collections.Generic.List(Of String)
                    For Each tmpLink In m_oSetupData.Links
                        If tmpLink.Destination.Contains("SO:_") Then
                            lstRemove.Add(tmpLink.Destination)
                        End If
                    Next
                    For Each strDest As String In lstRemove
                        m_oSetupData.Links.Remove(strDest)
                    Next
                End If
                ' Virtual documents supply their own structure, so folder editing, exception
                ' handling and the folder attribute links are all disabled.
                fraException.Enabled = False
                optNewObj.Enabled = False
                optException.Enabled = False
                cmdAdd.Enabled = False
                cmdRemove.Enabled = False
                fraObjectAttr.Enabled = False
                CType(lksStorage, Control).Enabled = False
            Else
                If tvwStorageLoc.Nodes.Count > 0 Then
                    msg = My.Resources.RES_MSG_REMOVE_STORE_DEFINITIONS

                    buttonClicked = System.Windows.Forms.MessageBox.Show(msg, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If buttonClicked = DialogResult.No Then
                        'Set No Update Flag
                        m_bNoUpdate = True
                        chkVirtDocs.CheckState = CheckState.Checked
                        Exit Sub

                    End If
                End If
                ' Virtual documents are not being used, so clear values associated with those
                m_oSetup.BackendEntity.StorageName = String.Empty
                ' Back in folder mode, the attribute frame and the storage links are enabled
                ' again, but Add and Remove wait until a root has been browsed.
                fraObjectAttr.Enabled = True
                CType(lksStorage, Control).Enabled = True

                SetFolderControlsForRoot()
                cmdAdd.Enabled = False
                cmdRemove.Enabled = False
                If tvwStorageLoc.Nodes.Count > 0 Then tvwStorageLoc.Nodes.RemoveAt(0)
                ' The linked-flag array is reset to a single slot, since the folder chain is gone.
                ReDim m_bFolderAttrLinked(0)

            End If

            ' If nodes are still present after the branch above, the exception options are turned
            ' back on.
            If tvwStorageLoc.Nodes.Count >= 1 Then

                If fraException.Enabled = False Then
                    fraException.Enabled = True
                    optNewObj.Enabled = True
                    optException.Enabled = True
                End If
            End If

            If chkVirtDocs.Checked = True Then
                ' Can't have both cabinet and folder search
                chkAllowCabinetSeach.Checked = False
            End If
            ' Cabinet search is only offered while virtual documents are off; it is cleared first
            ' so that a stale checked state is not kept.
            chkAllowCabinetSeach.Enabled = Not (chkVirtDocs.Checked)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub
    Private Sub lksStorage_RowBeforeChange(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksStorage.RowBeforeChange
    End Sub
    Private Sub lksStorage_RowTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksStorage.RowTextChanged
        Dim oNode As TreeNode
        Dim oNewNode As TreeNode
        Dim nNext As Int32
        Try

            ' Row text set by the code while loading the form or the link table is not handled as
            ' a user edit.
            If m_bAppLoading Or m_bLoadingLinkTable Then
                Exit Sub
            End If
            Me.lksStorage_Change()
            Dim strSourceText As String = row.SourceText


            ' For an existing folder, the root node and the backend storage ID and name are
            ' overwritten with the literal key "XXX" and the typed source text.
            If m_bExistingFolderSelected Then
                If tvwStorageLoc.GetNodeCount(True) > 0 Then
                    tvwStorageLoc.Nodes.Item(0).Name = "XXX"
                    tvwStorageLoc.Nodes.Item(0).Text = strSourceText
                    m_oSetup.BackendEntity.StorageID = "XXX"
                    m_oSetup.BackendEntity.StorageName = strSourceText
                Else

                    nNext = tvwStorageLoc.GetNodeCount(True)
                    oNode = tvwStorageLoc.Nodes.Item(0)
                    While oNode.Nodes.Count > 0
                        oNode = oNode.Nodes.Item(0)
                    End While
                    'Node insertion
                    oNewNode = oNode.Nodes.Add("XXX", strSourceText, 3)
                    tvwStorageLoc.SelectedNode = oNewNode
                    cmdAdd.Enabled = True
                End If
            Else
                ' Only the object_name row renames a folder. The node takes the typed text and is
                ' keyed "SO:_" plus its level, so a level-2 node becomes "SO:_2", the same prefix
                ' used by the folder link keys and by cmdRemove.
                If (row.Destination.DisplayName = "object_name") Then
                    tvwStorageLoc.SelectedNode.Text = strSourceText
                    tvwStorageLoc.SelectedNode.Name = "SO:_" & tvwStorageLoc.SelectedNode.Level
                End If
            End If

            Me.isValueChange = True
            'Edit or Save or Insert?
            btnApply.Enabled = True

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    Private Sub tvwStorageLoc_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwStorageLoc.AfterSelect
        Try
            ' The CheckState value is used as a Boolean: Checked and Indeterminate are non-zero,
            ' so the handler exits in every state except Unchecked.
            If chkVirtDocs.CheckState Then Exit Sub
            ' One-shot flag: when set, this single selection change is skipped and the flag is
            ' cleared for the next one.
            If bOtherAssignSelectedRoot = True Then
                bOtherAssignSelectedRoot = False
                Exit Sub
            End If
            ' set the folder object type for this node 
            SetFolderObjectTypeForTreeviewNode()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
        ' The layout is only adjusted when the selection moves to a different node than the cached
        ' one.
        If Equals(tvwStorageLoc.SelectedNode, m_oStorageNodeCache) Then Return
        m_oStorageNodeCache = tvwStorageLoc.SelectedNode


        ' The storage layout uses one form when the root is selected and another for any
        ' subfolder.
        If Equals(tvwStorageLoc.SelectedNode, tvwStorageLoc.Nodes.Item(0)) Then
            AdjustStoragePosition(True)
        Else
            AdjustStoragePosition(False)
        End If

    End Sub

    Private Sub chkAllowCabinetSearch_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAllowCabinetSeach.CheckStateChanged
        Me.isValueChange = True
        'Edit or Save or Insert?
        btnApply.Enabled = True

    End Sub


    Private Sub chkDupDocs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDupDocs.CheckStateChanged
        Me.isValueChange = True
        'Edit or Save or Insert?
        btnApply.Enabled = True
        ' Allowing duplicate documents makes all the existing-document and versioning choices
        ' irrelevant, so every one of them is disabled.
        If chkDupDocs.CheckState = CheckState.Checked Then
            fraExists.Enabled = False
            fraNoVer.Enabled = False
            fraNewVer.Enabled = False
            optMinor.Enabled = False
            optMajor.Enabled = False
            optDocExcept.Enabled = False
            optBranch.Enabled = False
            optBranchExcept.Enabled = False
            optCurrVer.Enabled = False
            optLatestVer.Enabled = False
            chkCurrVersion.Enabled = False
            lblSymbolic.Enabled = False
            txtSymVersion.Enabled = False
        Else
            fraExists.Enabled = True
            fraNoVer.Enabled = True
            fraNewVer.Enabled = True
            optMinor.Enabled = True
            optMajor.Enabled = True
            optDocExcept.Enabled = True
            optBranch.Enabled = True
            optBranchExcept.Enabled = True
            ' After re-enabling, the choices that depend on versioning stay disabled while the
            ' document-exception option is selected. Current and latest version are set only from
            ' this flag.
            Dim bEnabled As Boolean = Not (optDocExcept.Checked)
            fraNoVer.Enabled = bEnabled
            fraNewVer.Enabled = bEnabled
            optBranch.Enabled = bEnabled
            optBranchExcept.Enabled = bEnabled
            optCurrVer.Enabled = bEnabled
            optLatestVer.Enabled = bEnabled
            chkCurrVersion.Enabled = True
            lblSymbolic.Enabled = True
            txtSymVersion.Enabled = True
        End If

    End Sub

    Private Sub cboObjectType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboObjectType.SelectedIndexChanged
        Dim nIndex As Int16
        Dim buttonClicked As DialogResult
        Try
            If Not m_bAppLoading Then

                ' VB's And binds tighter than Or, so the user is asked when the links were changed
                ' by the user outside a link reload, or whenever attributes are linked.
                If m_bDocLinkChange And Not m_bLinkLoading Or m_bAttrLinked = True Then
                    ' Declining resets SelectedIndex, which raises this event again; m_bNoQuestion
                    ' makes that call return at once, so the user is not asked twice.
                    If m_bNoQuestion = True Then
                        Exit Sub
                    End If
                    buttonClicked = System.Windows.Forms.MessageBox.Show(My.Resources.RES_MSG_BREAK_LINKS, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If buttonClicked = DialogResult.No Then
                        m_bNoQuestion = True
                        ' Restores the last accepted object type saved in m_nObjectType.
                        cboObjectType.SelectedIndex = m_nObjectType
                        m_bNoQuestion = False
                        Exit Sub
                    End If
                End If
                ' m_bLinkLoading stays set while the table is rebuilt, so
                ' lksDocument_RowTextChanged ignores the rows added here.
                m_bLinkLoading = True
                GetAllDocAttributes((cboObjectType.Text))
                lksDocument.RemoveAllRows()
                ' object_name* is always the first row. The loop then adds every other non-empty
                ' attribute of the new type, and all rows are typed as character strings.
                lksDocument.AddRow("object_name*", String.Empty, False, True)
                lksDocument.Rows(0).Source.AscentDataType = KfxIndexFieldType.KFX_FIELDDATATYPE_CHAR_STRING
                Me.lksDocument_Change()
                For nIndex = 0 To m_lDocumentAttribute.Count - 1
                    If Not m_lDocumentAttribute.Item(nIndex).Contains("object_name*") And Not String.IsNullOrEmpty(m_lDocumentAttribute.Item(nIndex)) Then
                        lksDocument.AddRow(m_lDocumentAttribute.Item(nIndex), String.Empty, False, True)
                        lksDocument.FindRowByDestinationDisplayName(m_lDocumentAttribute.Item(nIndex)).Source.AscentDataType = KfxIndexFieldType.KFX_FIELDDATATYPE_CHAR_STRING
                        Me.lksDocument_Change()
                    End If
                Next
                Me.isValueChange = True
                'Edit or Save or Insert?
                btnApply.Enabled = True
                Me.m_bLinkLoading = False
                ' A fresh table counts as unchanged, so the next type switch does not ask about
                ' breaking links unless the user edits a row or attributes are linked.
                Me.m_bDocLinkChange = False
                lblDocObjName.Text = "Untitled"
                GetLifecycles((cboObjectType.Text))
            End If
            ' This runs even while the form is loading, so m_nObjectType always holds the index
            ' that a later cancellation restores.
            m_nObjectType = cboObjectType.SelectedIndex
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    Private Sub chkDynObjectType_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDynObjectType.CheckStateChanged
        Me.isValueChange = True
        'Edit or Save or Insert?
        btnApply.Enabled = True
        ' The object type comes either from a link (lksObjectType) or from the fixed combo box,
        ' and only one of the two is enabled at a time.
        If chkDynObjectType.CheckState = CheckState.Checked Then
            lksObjectType.Enabled = True
            cboObjectType.Enabled = False
        Else
            lksObjectType.Enabled = False
            cboObjectType.Enabled = True
        End If


    End Sub

    Private Sub lksDocument_RowUserTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksDocument.RowBeforeChange

    End Sub
    Private Sub lksDocument_RowTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksDocument.RowTextChanged

        ' Don't want to do this if we're populating the document link table via BreakLinks routine
        If Not m_bAppLoading And Not m_bLinkLoading Then
            ' The caption follows the source text of the object-name row at m_nObjectIndex and
            ' reads "Untitled" when that text is empty.
            If lksDocument.Rows(m_nObjectIndex).SourceText <> "" Then
                lblDocObjName.Text = lksDocument.Rows(m_nObjectIndex).SourceText
            ElseIf lksDocument.Rows(m_nObjectIndex).SourceText = "" Then
                lblDocObjName.Text = "Untitled"
            End If


            Me.isValueChange = True
            'Edit or Save or Insert?
            btnApply.Enabled = True
            'Document type changed
            m_bDocLinkChange = True
            m_nObjectType = cboObjectType.SelectedIndex
        End If

    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Try
            Dim i As Short
            Dim name As String = String.Empty
            Dim tfLinked As Boolean
            Dim row As TAPLinksRow
            ' A trailing "*" on a row name marks a search attribute. Every such row except
            ' object_name* is handed to the dialog without its star, so the dialog starts with the
            ' current choice.
            For i = 0 To lksDocument.Rows.Count - 1
                name = lksDocument.Rows(i).Destination.DisplayName
                If Not name.StartsWith("object_name*") AndAlso name.EndsWith("*") Then
                    m_oSetup.BackendEntity.SearchAttributes.Add(name.Remove(name.Length - 1))
                End If
            Next
            Dim frmSearch As New SearchForm(m_oSetup.BackendEntity, m_lDocumentAttribute)
            Dim bt As DialogResult = frmSearch.ShowDialog()
            ' The dialog is modal, so the wait cursor covers only the reconciliation below and is
            ' reset at the end.
            Cursor = Cursors.WaitCursor
            If bt = Windows.Forms.DialogResult.OK Then
                ' Rows are reconciled only when the dialog returns at least one search attribute.
                If m_oSetup.BackendEntity.SearchAttributes.Count > 0 Then
                    Me.isValueChange = True
                    'Edit or Save or Insert?
                    btnApply.Enabled = True
                    For i = 0 To lksDocument.Rows.Count - 1
                        name = lksDocument.Rows(i).Destination.DisplayName
                        If Not name.StartsWith("object_name*") Then
                            ' The star is stripped to get the bare attribute name, and tfLinked
                            ' records whether the row was already marked.
                            tfLinked = name.EndsWith("*")
                            If tfLinked Then
                                name = name.Substring(0, name.Length - 1)
                            End If

                            ' A newly chosen attribute gets a star on its row, and its link is
                            ' moved to a new key. For example, "author" becomes "author*", and
                            ' "Document Links::author" is replaced by "Document Links::author*"
                            ' with the same source text.
                            If m_oSetup.BackendEntity.SearchAttributes.Contains(name) Then
                                If tfLinked Then
                                    Continue For
                                End If

                                m_oSetupData.Links.Remove("Document Links::" & name)
                                lksDocument.Rows(i).Destination.DisplayName = (name & "*")
                                row = lksDocument.FindRowByDestinationDisplayName(name)
                                m_oSetupData.Links.Add(lksDocument.Rows(i).SourceText, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_SOURCETYPE_INDEXFIELD, "Document Links::" & name & "*")
                            Else
                                ' An attribute no longer chosen loses its star, and its link moves
                                ' back to the unstarred key.
                                If tfLinked = True Then
                                    m_oSetupData.Links.Remove("Document Links::" & name & "*")
                                    lksDocument.Rows(i).Destination.DisplayName = name
                                    m_oSetupData.Links.Add(lksDocument.Rows(i).SourceText, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_SOURCETYPE_INDEXFIELD, "Document Links::" & name)
                                End If
                            End If

                        End If
                    Next
                    ' change the linktable color if any changes made to the links
                    CType(lksDocument, Control).Refresh()
                End If
            End If
            Cursor = Cursors.Default
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    Private Sub optMinor_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optMinor.CheckedChanged
        ' Choosing a minor version re-enables every version-related option, including those that
        ' the document-exception choice turns off.
        If (sender.Checked) Then
            If Me.Controls.Count > 0 Then
                Me.isValueChange = True
                'Edit or Save or Insert?
                btnApply.Enabled = True
            End If
            fraNoVer.Enabled = True
            fraNewVer.Enabled = True
            optBranch.Enabled = True
            optBranchExcept.Enabled = True
            optCurrVer.Enabled = True
            optLatestVer.Enabled = True
        End If
    End Sub

End Class
