' Drives two tabs of the release setup dialog: a folder tab that pairs the storage tree
' tvwStorageLoc with the attribute link table lksStorage, and a document tab that builds
' lksDocument for the chosen document object type. Folder links are stored in m_oSetupData.Links
' under destinations of the form "SO:_<tree level>::<attribute>", so each tree depth owns its own
' group of links. The per-level arrays m_nFolderObjectTypeIdx and m_bFolderAttrLinked remember the
' chosen object type and whether a level has links set. m_bLoadingLinkTable and m_bAppLoading make
' the change handlers return at once while tables are being rebuilt. Object types and attribute
' names come from m_oConnector.
Option Strict Off
Option Explicit On

Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Utility
Imports System.Collections.Generic

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region "Private Data Members"

#End Region

#Region "Folder Object Tab methods"

    ''' <summary>
    ''' Clearing the existing-folder flag makes lksStorage_Change take its new-folder branch, which
    ''' renames tree nodes and writes every row's link instead of only the root link.
    ''' </summary>
    Private Sub SetFolderControlsForSubfolders()
        Try

            m_bExistingFolderSelected = False
            cboFolderObjectType.Visible = True
            lblFolderObjectType.Visible = True
            cmdRemove.Enabled = True
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the folder object type is settled: after an Add it loads a blank set of links.
    ''' Otherwise it compares the combo with the index stored for the node's level and either
    ''' rebuilds the links, after an optional confirmation, or reloads the saved ones.
    ''' </summary>
    Private Sub FillLinksForFolderObjectType()
        Dim oDlgRes As DialogResult

        Try
            If tvwStorageLoc.SelectedNode IsNot Nothing Then
                If m_bAddClicked Then
                    LoadNewFolderLinks()
                    fraObjectAttr.Text = My.Resources.RES_FRAME_NEW_FOLDER_PROPERTIES
                    m_bAddClicked = False
                Else
                    ' m_nFolderObjectTypeIdx is indexed by tree depth, so a change is detected per
                    ' level rather than per node.
                    If cboFolderObjectType.SelectedIndex <> m_nFolderObjectTypeIdx(tvwStorageLoc.SelectedNode.Level) Then
                        'If folder form in the link table had been linked, the object type change will break the link
                        If m_bFolderAttrLinked(tvwStorageLoc.SelectedNode.Level) Then
                            ' oDlgRes is only set when the level is linked; when it is not, the
                            ' Not-linked test alone lets the rebuild go ahead.
                            oDlgRes = MessageBox.Show(My.Resources.RES_MSG_BREAK_FOLDER_LINKS, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        End If

                        'Load new attribute links if not linked, otherwise check the dailog result before loading new attribute links
                        If Not m_bFolderAttrLinked(tvwStorageLoc.SelectedNode.Level) Or oDlgRes = DialogResult.Yes Then
                            LoadNewFolderLinks()

                            tvwStorageLoc.SelectedNode.Text = My.Resources.RES_NEW_FOLDER_NAME

                            fraObjectAttr.Text = My.Resources.RES_FRAME_NEW_FOLDER_PROPERTIES
                            isValueChange = True
                            btnApply.Enabled = True
                        Else
                            ' Declining puts the previous type back and exits before the index is
                            ' saved below, so the stored index for the level stays as it was.
                            cboFolderObjectType.SelectedIndex = m_nFolderObjectTypeIdx(tvwStorageLoc.SelectedNode.Level)
                            Exit Sub
                        End If
                    Else
                        'Restore object type and keep in the link table to avoid saving conflict
                        LoadFolderLinksFromSetupData()
                        Dim strFolderName As String = tvwStorageLoc.SelectedNode.Text
                        ' Long names are cut for the frame caption, e.g. a 60-character name
                        ' becomes its first 50 characters plus "...", 53 in all.
                        If strFolderName.Length > 50 Then
                            strFolderName = strFolderName.Remove(50) & "..."
                        End If
                        fraObjectAttr.Text = strFolderName & " - " & My.Resources.RES_FRAME_STORAGE_PROPERTIES
                    End If
                End If

                'Save the selected folder object type index
                If tvwStorageLoc.SelectedNode.Level <= UBound(m_nFolderObjectTypeIdx) Then
                    ' Levels deeper than the array bound are not recorded, so their type choice is
                    ' not remembered.
                    m_nFolderObjectTypeIdx(tvwStorageLoc.SelectedNode.Level) = cboFolderObjectType.SelectedIndex
                End If
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lksStorage for the selected level from the current object type. It drops that
    ''' level's old links (unless an Add is in progress), adds object_name as the first row and then
    ''' the other attributes, and writes every row back to the setup links.
    ''' </summary>
    Private Sub LoadNewFolderLinks()
        Dim nIndex As Object
        Dim olink As Link
        Dim lAttributeValues As List(Of String)
        Try
            ' Holding this flag makes each lksStorage_Change call below return at its first check,
            ' so rows can be added without touching the tree or the links.
            m_bLoadingLinkTable = True
            ' A fresh set of links starts unlinked, so a later type change on this level will not
            ' ask before discarding them.
            m_bFolderAttrLinked(tvwStorageLoc.SelectedNode.Level) = False

            'Retrieve the sub-folder object type attributes based on current selected folder object type
            lAttributeValues = m_oConnector.GetAllObjectAttributes(cboFolderObjectType.Text)
            'Remove existing link based on changed object type
            If Not m_bAddClicked Then
                For Each olink In m_oSetupData.Links
                    ' Links are matched on the destination containing "SO:_" plus the level, which
                    ' is the prefix written for this level below.
                    If olink.Destination.Contains("SO:_" & tvwStorageLoc.SelectedNode.Level) Then
                        m_oSetupData.Links.Remove(olink.Destination)
                    End If
                Next
            End If

            'Reload linktable
            lksStorage.RemoveAllRows()
            ' object_name goes in first because other code reads Rows(0) as the folder name.
            AddTaplinkRow(lksStorage, "object_name", String.Empty)
            lksStorage.FindRowByDestinationDisplayName("object_name").Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeValue
            lksStorage_Change()

            'Add attributes as well
            For nIndex = 0 To lAttributeValues.Count - 1
                ' object_name is already row 0, so it is skipped here to avoid a second row with
                ' the same destination.
                If lAttributeValues(nIndex) <> "object_name" Then
                    AddTaplinkRow(lksStorage, lAttributeValues(nIndex), String.Empty)
                    lksStorage.FindRowByDestinationDisplayName(lAttributeValues(nIndex)).Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeValue
                    lksStorage_Change()
                End If
            Next

            'Save links in the table to setupdata
            For nRow As Integer = 0 To lksStorage.Rows.Count - 1
                ' Destination keys join level and column name, e.g. level 2 and row "title" give
                ' "SO:_2::title", with the row's source text as a value link.
                m_oSetupData.Links.Add(lksStorage.Rows(nRow).SourceText, KfxLinkSourceType.kfxLinkSourceValue, "SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(nRow).Destination.DisplayName)
            Next

            ' Clearing the flag lets user edits in the table reach lksStorage_Change again.
            m_bLoadingLinkTable = False
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Refills lksStorage from links already in the setup data. Non-root nodes get object_name plus
    ''' every attribute link stored for their level. The root gets only object_name, whose text is
    ''' taken from the root node when that node is named "XXX".
    ''' </summary>
    Private Sub LoadFolderLinksFromSetupData()
        Dim olink As Link
        Dim oSetupData As ReleaseSetupData
        Dim oSourceData As ReleaseSetupDataAdapter
        Dim nColonIndex As Integer

        Try
            m_bLoadingLinkTable = True
            lksStorage.RemoveAllRows()

            'Initialize lksStorage
            oSetupData = CType((CType(m_oSetupData, ReleaseSetupDataAdapter)).IReleaseSetupData, ReleaseSetupData)
            oSourceData = New ReleaseSetupDataAdapter(oSetupData)
            lksStorage.Init(oSourceData, False, False, True)

            If tvwStorageLoc.SelectedNode.Parent IsNot Nothing Then
                'This handles non root folders; restore object_name from links
                AddTaplinkRow(lksStorage, "object_name", String.Empty)
                ' For non-root levels object_name starts untyped; a stored link found below sets
                ' its real source type.
                lksStorage.FindRowByDestinationDisplayName("object_name").Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeUndefined
                lksStorage_Change()

                For Each olink In m_oSetupData.Links
                    ' Destinations containing "PDF" belong to other settings and are never shown
                    ' in the folder table.
                    If Not (olink.Destination.Contains("PDF")) Then
                        nColonIndex = olink.Destination.IndexOf("::")
                        ' A destination with no "::" cannot be split into level and attribute, so
                        ' it is skipped.
                        If nColonIndex < 0 Then
                            Continue For
                        End If

                        'Get all the Links for selected level node
                        If olink.Destination.Substring(0, nColonIndex) = "SO:_" & tvwStorageLoc.SelectedNode.Level Then
                            If olink.Destination.Contains("object_name") Then
                                'Load object_name link
                                lksStorage.Rows(0).SetSourceText(m_oSetupData.Links.FixSource(olink.Source, False))
                                lksStorage.Rows(0).Source.AscentDataType = olink.SourceType
                            Else
                                'Load attribute links
                                AddTaplinkRow(lksStorage, olink.Destination.Substring(olink.Destination.IndexOf("::") + 2), olink.Source.ToString)
                                'Get field type first in case that object name link is empty
                                lksStorage.FindRowByDestinationDisplayName(olink.Destination.ToString().Substring(olink.Destination.ToString.IndexOf("::") + 2)).Source.AscentDataType =
                                                                                    olink.SourceType
                                lksStorage_Change()
                            End If
                            ' Any link with a known source type marks the level as linked, which
                            ' makes FillLinksForFolderObjectType ask before a type change discards
                            ' it.
                            If olink.SourceType <> KfxLinkSourceType.kfxLinkSourceUnknown Then
                                m_bFolderAttrLinked(tvwStorageLoc.SelectedNode.Level) = True
                            End If
                        End If
                    End If
                Next
            Else
                'Load root node link "object_name" from links
                AddTaplinkRow(lksStorage, "object_name", String.Empty)
                lksStorage.FindRowByDestinationDisplayName("object_name").Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeValue
                lksStorage_Change()
                ' The "XXX" name is given to the root by lksStorage_Change when an existing folder
                ' is chosen; only then is the stored root link applied.
                If tvwStorageLoc.Nodes(0).Name = "XXX" Then
                    For Each olink In m_oSetupData.Links
                        If Not (olink.Destination.Contains("PDF")) Then
                            nColonIndex = olink.Destination.IndexOf("::")
                            If nColonIndex < 0 Then
                                Continue For
                            End If
                            If olink.Destination.Substring(0, nColonIndex) = "SO:_" & 0 Then
                                If olink.Destination.Contains("object_name") Then
                                    lksStorage.Rows(0).Source.AscentDataType = olink.SourceType
                                    ' The root's source text is taken from the tree node's
                                    ' caption, which lksStorage_Change keeps equal to the entered
                                    ' folder path.
                                    lksStorage.Rows(0).SetSourceText(tvwStorageLoc.Nodes(0).Text)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If

            lksStorage.Refresh()
            m_bLoadingLinkTable = False
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to edits in the storage table. With an existing folder selected it treats row 0 as
    ''' the root folder path, renames the root node and writes only that link. Otherwise it renames
    ''' the selected node from row 0, names it after its level and writes every row's link.
    ''' </summary>
    Private Sub lksStorage_Change()


        Try
            ' Programmatic table rebuilds set these flags so this handler does nothing until they
            ' are cleared.
            If m_bAppLoading Or m_bLoadingLinkTable Then
                Exit Sub
            End If
            If m_bExistingFolderSelected Then
                m_oSetup.BackendEntity.StorageName = String.Empty
                Dim strText As String
                ' An empty path shows the root-folder prompt and sets StorageID to "NONE"; a path
                ' clears StorageID.
                If String.IsNullOrEmpty(lksStorage.Rows(0).SourceText) Then
                    strText = My.Resources.RES_SET_ROOT_FOLDER
                    m_oSetup.BackendEntity.StorageID = "NONE"
                Else
                    strText = lksStorage.Rows(0).SourceText
                    m_oSetup.BackendEntity.StorageID = String.Empty
                End If
                If tvwStorageLoc.Nodes.Count > 0 Then
                    tvwStorageLoc.Nodes(0).Text = strText
                    tvwStorageLoc.Nodes(0).Name = "XXX"
                Else
                    'set Name as XXX so that in the saving stage when user click next from setup dialog,
                    'the tabular will parse the folder object properly according to the root folder location
                    tvwStorageLoc.Nodes.Add("XXX", strText, 2, 2)
                    bOtherAssignSelectedRoot = True
                    cmdAdd.Enabled = True
                End If
                If tvwStorageLoc.SelectedNode Is Nothing Then
                    tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(tvwStorageLoc.Nodes.Count - 1)
                End If
                ' When Add throws, the entry already stored under the same destination key is
                ' updated with the row's text and a value source type instead.
                Try
                    m_oSetupData.Links.Add(lksStorage.Rows(0).SourceText, KfxLinkSourceType.kfxLinkSourceValue, "SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(0).Destination.DisplayName)
                Catch
                    m_oSetupData.Links.Item("SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(0).Destination.DisplayName).Source = m_oSetupData.Links.FixSource(lksStorage.Rows(0).SourceText, True)
                    m_oSetupData.Links.Item("SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(0).Destination.DisplayName).SourceType = KfxLinkSourceType.kfxLinkSourceValue
                End Try
            Else
                Dim strStorageName As String

                'Add a new node to the treeview when the link tab has been set as new folder, however need treeview has first node when load setup dialog
                If lksStorage.Rows.Count > 0 AndAlso lksStorage.Rows(0).SourceText.Length = 0 Then
                    If tvwStorageLoc.Nodes.Count = 0 Then
                        ' A node is created when the tree is empty so there is a selected node to
                        ' hold the name and level.
                        tvwStorageLoc.Nodes.Add(New TreeNode)
                        tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(tvwStorageLoc.Nodes.Count - 1)
                    Else
                        If tvwStorageLoc.SelectedNode Is Nothing Then
                            tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(tvwStorageLoc.Nodes.Count - 1)
                        End If
                    End If

                    tvwStorageLoc.SelectedNode.Text = My.Resources.RES_NEW_FOLDER_NAME
                    strStorageName = My.Resources.RES_FRAME_NEW_FOLDER_PROPERTIES.Trim()
                    If strStorageName.Length > 50 Then
                        strStorageName = strStorageName.Remove(50) & "..."
                    End If
                    ' The caption here has nothing after the separator, unlike the named-folder
                    ' caption below.
                    fraObjectAttr.Text = strStorageName & " - "

                Else
                    If tvwStorageLoc.Nodes.Count > 0 Then
                        If tvwStorageLoc.SelectedNode Is Nothing Then
                            tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(tvwStorageLoc.Nodes.Count - 1)
                        End If
                        tvwStorageLoc.SelectedNode.Text = lksStorage.Rows(0).SourceText
                        strStorageName = lksStorage.Rows(0).SourceText.Trim()
                        If strStorageName.Length > 50 Then
                            strStorageName = strStorageName.Remove(50) & "..."
                        End If
                        fraObjectAttr.Text = strStorageName & " - " _
                                           & My.Resources.RES_FRAME_STORAGE_PROPERTIES

                        ' Giving the folder a name counts as linking the level, so a later type
                        ' change will ask before discarding it.
                        m_bFolderAttrLinked(tvwStorageLoc.SelectedNode.Level) = True
                    End If
                End If

                If tvwStorageLoc.Nodes.Count > 0 Then
                    If tvwStorageLoc.SelectedNode Is Nothing Then
                        tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(tvwStorageLoc.Nodes.Count - 1)
                    End If
                    ' The node name encodes its depth, e.g. a child of the root gets "SO:_1", the
                    ' same prefix used by its link destinations.
                    tvwStorageLoc.SelectedNode.Name = "SO:_" & tvwStorageLoc.SelectedNode.Level

                    tvwStorageLoc.SelectedNode.EnsureVisible()

                    ' Every row is written under the current level; a destination already present
                    ' is overwritten through the Catch.
                    For nIndex As Integer = 0 To lksStorage.Rows.Count - 1
                        Try
                            m_oSetupData.Links.Add(lksStorage.Rows(nIndex).SourceText, KfxLinkSourceType.kfxLinkSourceValue, "SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(nIndex).Destination.DisplayName)
                        Catch
                            m_oSetupData.Links.Item("SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(nIndex).Destination.DisplayName).Source = m_oSetupData.Links.FixSource(lksStorage.Rows(nIndex).SourceText, True)
                            m_oSetupData.Links.Item("SO:_" & tvwStorageLoc.SelectedNode.Level & "::" & lksStorage.Rows(nIndex).Destination.DisplayName).SourceType = KfxLinkSourceType.kfxLinkSourceValue
                        End Try
                    Next
                End If
            End If

            'Sets at the end of Link_Change routine
            isValueChange = True
            btnApply.Enabled = True

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the missing-name warning, switches to the first tab and walks down from the root to
    ''' depth idx, always through the first child. For idx 2 it reaches root, then first child, then
    ''' that child's first child. It selects that node and moves focus to the link table.
    ''' </summary>
    Private Sub MissingFolderNameWarnUser(ByRef idx As Short)
        Try
            MessageBox.Show(My.Resources.RES_MSG_FOLD_NAME_MISSING, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            tabReleaseSetup.SelectedIndex = 0
            'Locate the folder object
            Dim tnParent As TreeNode = tvwStorageLoc.Nodes(0)
            ' The walk relies on the tree being a single chain down to idx; if a node on the way
            ' has no children the exception is shown and logged.
            While tnParent.Level < idx
                tnParent = tnParent.Nodes(0)
            End While
            tvwStorageLoc.SelectedNode = tnParent
            SetFolderObjectTypeForTreeviewNode()
            tabReleaseSetup.SelectedIndex = 0
            lksStorage.Focus()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The root layout places the link table at the object type combo's top with a short table,
    ''' since the root has only the object_name row; sub-folders get a taller table below the combo.
    ''' </summary>
    Private Sub AdjustStoragePosition(Optional bIsRoot As Boolean = True)
        If bIsRoot Then
            lksStorage.Top = cboFolderObjectType.Top
            lksStorage.Height = 60
            fraObjectAttr.Height = 90
        Else
            lksStorage.Top = 57
            lksStorage.Height = 195
            ' The frame is sized from the table, 195 plus 60 giving 255.
            fraObjectAttr.Height = lksStorage.Height + 60
        End If

    End Sub

#End Region

#Region "Document Object Tab methods"
    ''' <summary>
    ''' Sets up the document tab for a new setup: binds lksDocument to the setup data, fills the
    ''' object type list, selects the first type and builds a table with object_name first followed
    ''' by that type's attributes.
    ''' </summary>
    Private Sub DocumentTabNew()
        Try
            Dim oSourceData As ReleaseSetupDataAdapter
            Dim oSetupData As ReleaseSetupData

            lksDocument.Height = 127

            oSetupData = CType((CType(m_oSetupData, ReleaseSetupDataAdapter)).IReleaseSetupData, ReleaseSetupData)
            oSourceData = New ReleaseSetupDataAdapter(oSetupData)
            lksDocument.Init(oSourceData, False, False, True)

            'Get all document object types
            GetDocumentObjects()
            'Select the first poistion
            cboObjectType.SelectedIndex = 0
            'Get all document attributes
            GetAllDocAttributes((cboObjectType.Text))

            'Clear the link table and add object_name and other attributes
            lksDocument.RemoveAllRows()
            ' Row 0 carries the displayed name "object_name*" and starts as a value link.
            AddTaplinkRow(lksDocument, "object_name*", String.Empty)
            lksDocument.Rows.Item(0).Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeValue
            lksDocument_Change()
            For nIndex As Integer = 0 To m_lDocumentAttribute.Count - 1
                ' Empty attribute names are skipped so no blank destination rows are added.
                If m_lDocumentAttribute(nIndex) <> "object_name" And Not String.IsNullOrEmpty(m_lDocumentAttribute(nIndex)) Then
                    AddTaplinkRow(lksDocument, m_lDocumentAttribute(nIndex), String.Empty)
                    lksDocument.FindRowByDestinationDisplayName(m_lDocumentAttribute(nIndex)).Source.AscentDataType = KfxIndexFieldType.kfxFieldTypeValue
                    lksDocument_Change()
                    If m_lDocumentAttribute(nIndex) = "object_name" Then
                        m_nObjectIndex = nIndex
                    End If
                End If
            Next

            ' The label starts as "Untitled" until lksDocument_Change sees a name in the table.
            lblDocObjName.Text = "Untitled"

            'Init lksObjectType to have value mapping.
            lksObjectType.oSetupData = oSetupData
            ' lksObjectType gets the same setup data for its value mapping but stays disabled
            ' here.
            lksObjectType.Enabled = False
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds every document object type name from the connector to the combo, using only the pair's
    ''' value. It then calls GetAllSubObjects for every name except "dm_document", after the first
    ''' loop, so all top-level names come before anything that call adds.
    ''' </summary>
    Private Sub GetDocumentObjects()
        Dim strObjectName As String
        Dim ldocsubObjects As New List(Of String)
        Try
            Dim lDocumentObjectName As List(Of KeyValuePair(Of String, String))
            lDocumentObjectName = m_oConnector.GetAllDocumentObjects()
            For Each oItem As KeyValuePair(Of String, String) In lDocumentObjectName
                strObjectName = oItem.Value
                cboObjectType.Items.Add(strObjectName)
                If strObjectName <> "dm_document" Then
                    ldocsubObjects.Add(strObjectName)
                End If
            Next
            For Each strObjectName In ldocsubObjects
                GetAllSubObjects(strObjectName, cboObjectType)
            Next
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces m_lDocumentAttribute with the attributes of the given object type, leaving out any
    ''' name containing "object_name" because the table already has its own object_name row. If the
    ''' connector call fails, the list stays empty.
    ''' </summary>
    Private Sub GetAllDocAttributes(ByRef strDocObject As String)
        Try
            Dim lDocAttributes As List(Of String)
            m_lDocumentAttribute.Clear()
            lDocAttributes = m_oConnector.GetAllObjectAttributes(strDocObject)
            For Each strDocAttr As String In lDocAttributes
                If Not strDocAttr.Contains("object_name") Then
                    m_lDocumentAttribute.Add(strDocAttr)
                End If
            Next
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' While no load is in progress, shows row m_nObjectIndex's source text as the document name,
    ''' or "Untitled" when it is empty. It then flags the setup as changed and records the selected
    ''' object type index in m_nObjectType.
    ''' </summary>
    Private Sub lksDocument_Change()
        Try
            If Not m_bAppLoading And Not m_bLinkLoading Then
                If lksDocument.Rows(m_nObjectIndex).SourceText <> String.Empty Then
                    lblDocObjName.Text = lksDocument.Rows(m_nObjectIndex).SourceText
                ElseIf lksDocument.Rows(m_nObjectIndex).SourceText = String.Empty Then
                    lblDocObjName.Text = "Untitled"
                End If

                isValueChange = True
                btnApply.Enabled = True
                'Mark the link change for reload the link table
                m_bDocLinkChange = True
                m_nObjectType = cboObjectType.SelectedIndex
            End If

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString, True, Logger.TraceLevel.Error)
        End Try
    End Sub
#End Region

End Class
