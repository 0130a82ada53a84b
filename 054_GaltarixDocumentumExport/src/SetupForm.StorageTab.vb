' Loads, checks and saves the Storage tab of the release setup form, where the storage location is
' kept either as a chain of virtual document nodes or as a root storage object with typed
' sub-folder levels. StorageTabInit rebuilds the tree view, BackendEntity fields and folder-type
' index array from the custom properties and links. StorageTabVerify validates that state and
' StorageTabSave writes it back under the same property names. Destinations of the form
' "SO:_<level>::<attribute>" tie each link to a folder level, with level 0 the root.
' m_nFolderObjectTypeIdx stores per-level positions in cboFolderObjectType, so GetFolderObjects
' must fill the combo before any index is resolved.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.Documentum.Connector
Imports Galtarix.Documentum.ConnectorInterface
Imports System.Collections.Generic

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region

#Region "Controls"

#End Region

#Region "Constants"

#End Region

#Region "Release Setup Form: Storage Tab"

    ''' <summary>
    ''' Rebuilds the tab from stored setup data; any exception is shown and logged, leaving the tab
    ''' partly filled.
    ''' </summary>
    Private Sub StorageTabInit()
        Try
            ' When links are broken the stored properties are ignored and the tab is started
            ' fresh.
            If m_oSetup.BreakLinks Then
                StorageTabNew()
                Exit Sub
            End If

            'Default Tabs
            AdjustStoragePosition(True)

            Dim nCount As Int16
            Dim bStorageObjMissing As Boolean = False

            GetFolderObjects()

            ' The adapter is unwrapped to the concrete ReleaseSetupData and rewrapped for the link
            ' table control.
            Dim oSetupData As ReleaseSetupData = DirectCast(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            Dim ctlLinks As New TAPCommon.TAPLib.ReleaseSetupDataAdapter(oSetupData)
            lksStorage.Init(ctlLinks, False, False, True)

            ' Only the exact text "1" selects virtual documents; StorageTabSave writes the numeric
            ' CheckState, so an indeterminate "2" reloads as unchecked.
            Dim strCustomPropValue As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Docs")
            If strCustomPropValue = "1" Then
                chkVirtDocs.CheckState = CheckState.Checked
            Else
                chkVirtDocs.CheckState = CheckState.Unchecked
            End If

            '// Checked
            If chkVirtDocs.CheckState <> CheckState.Unchecked Then
                ' Virtual document mode uses only the single object_name row that the root layout
                ' provides.
                SetFolderControlsForRoot()
                strCustomPropValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Nodes")
                ' The stored count is the last node index, because Save writes Count - 1;
                ' non-numeric text throws here and lands in the Catch.
                Dim strControlCount As Int16 = strCustomPropValue
                ' Walks downward: with a stored "2" the keys and names for 2, 1 and 0 are appended
                ' to the BackendEntity lists in that order.
                For nCount = strControlCount To 0 Step -1
                    m_oSetup.BackendEntity.VirtualDocumentKey.Add(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Key" + CStr(nCount)))
                    Dim sName As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Name" + CStr(nCount))
                    sName = Me.m_oSetupData.Links.FixSource(sName)
                    m_oSetup.BackendEntity.VirtualDocumentName.Add(sName)

                    ' The first entry read becomes a top-level node with image 3; each later one
                    ' is nested, with image 5, under the node whose key sits at list position
                    ' nCount + 1.
                    If nCount = strControlCount Then
                        tvwStorageLoc.Nodes.Add(m_oSetup.BackendEntity.VirtualDocumentKey.Item(nCount), m_oSetup.BackendEntity.VirtualDocumentName.Item(nCount), 3, 3)
                        tvwStorageLoc.Nodes.Item(m_oSetup.BackendEntity.VirtualDocumentKey(nCount)).Expand()
                    Else
                        tvwStorageLoc.Nodes.Find(m_oSetup.BackendEntity.VirtualDocumentKey(nCount + 1), True)(0).Nodes.Add(m_oSetup.BackendEntity.VirtualDocumentKey(nCount), m_oSetup.BackendEntity.VirtualDocumentName.Item(nCount), 5)
                        tvwStorageLoc.Nodes.Item(m_oSetup.BackendEntity.VirtualDocumentKey(nCount)).Expand()
                    End If
                Next nCount

                '// Unchecked.
            Else
                ' The stored value counts the root as well, so there is one subfolder level fewer.
                Dim nNumberOfStorageFolderLevels As Int16 = CType(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Levels"), Int16) - 1S
                ' Sized so levels 0 through N each have an entry.
                ReDim m_bFolderAttrLinked(nNumberOfStorageFolderLevels)
                ' Reset to the root slot only; SetFolderObjectTypeIdx then grows it one level at a
                ' time as the loop climbs.
                ReDim m_nFolderObjectTypeIdx(0)
                For nCount = 1 To nNumberOfStorageFolderLevels
                    Dim strFolderObjectType As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Type" + CStr(nCount))
                    ' A level with no stored type falls back to dm_folder and marks the setup as
                    ' changed.
                    If strFolderObjectType = Nothing Then
                        strFolderObjectType = "dm_folder"
                        m_bSetToDirty = True
                    End If
                    ' The stored type no longer appears in the combo. The level is reset: its
                    ' folder-name link gets a placeholder source and its other attribute links are
                    ' dropped.
                    If Not SetFolderObjectTypeIdx(strFolderObjectType, nCount) Then
                        MessageBox.Show(String.Format(My.Resources.Resources.RES_MSG_LOST_FOLDERTYPE, strFolderObjectType), My.Resources.Resources.RELEASE_SCRIPT_NAME)
                        For Each oLk As Link In m_oSetupData.Links
                            If oLk.Destination.Contains("SO:_" + CStr(nCount) + "::object_name") Then
                                oLk.Source = "<<Define Sub Folder>>"
                            ElseIf oLk.Destination.Contains("SO:_" + CStr(nCount) + "::") Then
                                m_oSetupData.Links.Remove(oLk.Destination)
                            End If
                        Next
                        strFolderObjectType = "dm_folder"
                        m_bSetToDirty = True
                        SetFolderObjectTypeIdx(strFolderObjectType, nCount)
                        ' Recreates empty-source links for every dm_folder attribute except
                        ' object_name, which already exists for this level.
                        Dim oMappedFieldList As List(Of String) = m_oConnector.GetAllObjectAttributes(strFolderObjectType)
                        For Each strIndexFld As String In oMappedFieldList
                            strIndexFld = Me.m_oSetupData.Links.FixSource(strIndexFld)
                            If Not String.Equals(strIndexFld, "object_name") Then
                                m_oSetupData.Links.Add(String.Empty, KfxLinkSourceType.KFX_REL_VARIABLE, "SO:_" + CStr(nCount) + "::" + strIndexFld)
                            End If
                        Next
                    End If
                Next nCount

                '// Get the top storage folder.
                m_oSetup.BackendEntity.StorageName = Me.m_oSetupData.Links.FixSource(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Object Name"))
                m_oSetup.BackendEntity.StorageID = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Object Key")
                m_oSetup.BackendEntity.FolderPath = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Path")
                ' "XXX" triggers a check of the root's object_name link; an empty source clears
                ' the root and sets the ID to "NONE", which StorageTabVerify rejects.
                If m_oSetup.BackendEntity.StorageID = "XXX" Then
                    For Each oLk As Link In m_oSetupData.Links
                        If oLk.Destination.Contains("SO:_" + CStr(0) + "::object_name") Then
                            If String.IsNullOrEmpty(oLk.Source) Then
                                bStorageObjMissing = True
                                m_oSetup.BackendEntity.StorageName = String.Empty
                                m_oSetup.BackendEntity.StorageID = "NONE"
                                m_oSetup.BackendEntity.FolderPath = String.Empty
                                m_bSetToDirty = True
                            End If
                            Exit For
                        End If
                    Next
                End If
                ' Stops debug builds when the root storage object is missing.
                Debug.Assert(Not bStorageObjMissing)

                '// Add the top storage folder.
                tvwStorageLoc.Nodes.Add(m_oSetup.BackendEntity.StorageID, m_oSetup.BackendEntity.StorageName, 2, 2)

                '// Get the sub-storage folders.
                Dim strFolderName As String = ""
                ' Unused below.
                Dim sSegment As String = ""
                ' Each level is processed in two ways. Its object_name link adds a tree node, and
                ' its other attribute links are checked against the level's folder type.
                For nCount = 1 To nNumberOfStorageFolderLevels
                    For Each oLink As Link In Me.m_oSetupData.Links
                        If oLink.Destination.Contains("SO:_" + CStr(nCount) + "::object_name") Then
                            ' An empty folder name ends the scan. Exit For leaves only the link
                            ' loop, and the flag then stops the level loop further down.
                            If String.IsNullOrEmpty(oLink.Source) Then
                                'This break out of the parent for loop due to vb6 upgrade error.
                                bStorageObjMissing = True
                                Exit For
                            Else
                                ' Level 1 goes directly under the root node; node keys are
                                ' FOLDER_PREFIX plus the level number.
                                If nCount = 1 Then
                                    tvwStorageLoc.Nodes.Find(tvwStorageLoc.Nodes.Item(0).Name, True)(0).Nodes.Add(Me.FOLDER_PREFIX + CStr(nCount), Me.m_oSetupData.Links.FixSource(oLink.Source), 2, 2)
                                    tvwStorageLoc.Nodes.Item(tvwStorageLoc.Nodes.Item(0).Name).Expand()
                                Else
                                    ' Deeper levels follow first children to the bottom of the
                                    ' chain, so the sub-folders always form one straight line.
                                    Dim oNode As TreeNode = tvwStorageLoc.Nodes.Item(0)
                                    Do While oNode.Nodes.Count > 0
                                        oNode = oNode.Nodes(0)
                                    Loop
                                    oNode.Nodes.Add(Me.FOLDER_PREFIX + CStr(nCount), Me.m_oSetupData.Links.FixSource(oLink.Source), 2, 2)
                                    oNode.Expand()
                                End If
                            End If
                        ElseIf oLink.Destination.Contains("SO:_" + CStr(nCount) + "::") Then
                            ' The attribute name is the text after the first "::".
                            Dim sAttrName As String = oLink.Destination.Substring(oLink.Destination.IndexOf("::") + 2)
                            Dim sFolderObjType As String = cboFolderObjectType.Items.Item(m_nFolderObjectTypeIdx(nCount)).ToString
                            Dim oMappedFieldList As List(Of String) = m_oConnector.GetAllObjectAttributes(sFolderObjType)
                            ' Links to attributes the level's folder type lacks are removed. The
                            ' user is warned only when the link had a source mapped.
                            If Not IsValidatedAttribute(oMappedFieldList, sAttrName) Then
                                m_oSetupData.Links.Remove(oLink.Destination)
                                If Not String.IsNullOrEmpty(oLink.Source) Then
                                    MessageBox.Show(String.Format(My.Resources.Resources.RES_MSG_LOST_ATTRIBUTE, sAttrName, sFolderObjType), My.Resources.Resources.RELEASE_SCRIPT_NAME)
                                    m_bSetToDirty = True
                                End If
                            End If
                        End If
                    Next
                    ' Stops adding levels once a folder name is missing, so the tree ends at the
                    ' last named level.
                    If bStorageObjMissing Then Exit For
                Next nCount

                ' Selecting the root loads the root controls and links through
                ' SetFolderObjectTypeForTreeviewNode.
                tvwStorageLoc.SelectedNode = tvwStorageLoc.Nodes(0)
                SetFolderObjectTypeForTreeviewNode()

                ' A stored 1 means new folders are created; any other number selects the exception
                ' option.
                If CType(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Exception"), Int16) = 1 Then
                    optNewObj.Checked = True
                Else
                    optException.Checked = True
                End If
                cmdAdd.Enabled = True
            End If

            ' The exception options only apply when there is at least one sub-folder beneath the
            ' root, which GetNodeCount(True) counts along with the root.
            If tvwStorageLoc.GetNodeCount(True) <= 1 Then
                If fraException.Enabled Then
                    fraException.Enabled = False
                    optNewObj.Enabled = False
                    optException.Enabled = False
                End If
            Else
                If Not fraException.Enabled Then
                    fraException.Enabled = True
                    optNewObj.Enabled = True
                    optException.Enabled = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets bCancel when the storage setup is incomplete, sending the user back to tab 0.
    ''' Exceptions are logged and also cancel.
    ''' </summary>
    Private Sub StorageTabVerify(ByRef bCancel As Boolean)
        Dim oLink As Link
        Dim vNodeText(tvwStorageLoc.Nodes.Count) As Object

        Try
            '//Check the fields
            If chkVirtDocs.CheckState <> CheckState.Unchecked Then
                ' Virtual documents need a non-empty first name and at least one tree node.
                If (m_oSetup.BackendEntity.VirtualDocumentName.Count > 0 AndAlso String.IsNullOrEmpty(m_oSetup.BackendEntity.VirtualDocumentName(0))) Or tvwStorageLoc.Nodes.Count = 0 Then
                    MessageBox.Show(My.Resources.Resources.RES_MSG_VIRTUAL_DOC_LOC, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tabReleaseSetup.SelectedIndex = 0
                    cmdBrowse.Focus()
                    bCancel = True
                    Exit Sub
                End If
            Else
                ' "NONE" is the root ID StorageTabInit assigns when the root storage object was
                ' missing.
                If String.IsNullOrEmpty(Me.m_oSetup.BackendEntity.StorageName) Or tvwStorageLoc.Nodes.Count = 0 Or m_oSetup.BackendEntity.StorageID = "NONE" Then
                    MessageBox.Show(My.Resources.Resources.RES_MSG_STORAGE_LOC, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tabReleaseSetup.SelectedIndex = 0
                    If tvwStorageLoc.Nodes.Count > 0 Then
                        SetFolderObjectTypeForTreeviewNode()
                    End If
                    cmdBrowse.Focus()
                    bCancel = True
                    Exit Sub
                End If
            End If

            ' Only sub-folder levels need names; with root plus two sub-folders the count is 3 and
            ' levels 1 and 2 are checked.
            If tvwStorageLoc.GetNodeCount(True) > 1 Then
                For Each oLink In m_oSetupData.Links
                    ' Links whose destination contains "PDF" are skipped.
                    If Not oLink.Destination.Contains("PDF") Then
                        If oLink.Destination.Contains("SO:_") Then
                            Dim nNodeLevel As Int16
                            For nNodeLevel = 1 To tvwStorageLoc.GetNodeCount(True) - 1
                                ' Compares the whole prefix before "::" so that level 1 does not
                                ' match "SO:_10". A destination without "::" makes Substring
                                ' throw, which is caught and cancels.
                                If oLink.Destination.Substring(0, oLink.Destination.IndexOf("::")) = "SO:_" + CStr(nNodeLevel) Then
                                    If oLink.Destination.Contains("object_name") Then
                                        ' An undefined or empty folder-name link fails the check
                                        ' for that level.
                                        If oLink.SourceType = KfxLinkSourceType.KFX_REL_UNDEFINED_LINK Or String.IsNullOrEmpty(oLink.Source) Then
                                            MissingFolderNameWarnUser(nNodeLevel)
                                            bCancel = True
                                            Exit Sub
                                        Else
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            bCancel = False
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            bCancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Writes the tab state into custom properties in the layout that StorageTabInit reads back.
    ''' </summary>
    Private Sub StorageTabSave(ByRef bCancel As Boolean)
        'Save
        Try
            ' CStr of the CheckState enum gives its number, 0, 1 or 2.
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Docs", CStr(chkVirtDocs.CheckState))
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Path", Me.m_oSetup.BackendEntity.FolderPath)

            If chkVirtDocs.CheckState <> CheckState.Unchecked Then
                ' Stores the last index rather than the count, matching the downward loop in
                ' StorageTabInit.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Nodes", CStr(m_oSetup.BackendEntity.VirtualDocumentKey.Count - 1))
                For nCount As Int16 = 0 To m_oSetup.BackendEntity.VirtualDocumentKey.Count - 1
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Name" + CStr(nCount), m_oSetup.BackendEntity.VirtualDocumentName(nCount))
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Virtual Doc Key" + CStr(nCount), m_oSetup.BackendEntity.VirtualDocumentKey(nCount))
                Next
            Else
                ' The root node's text and key become the storage object's name and key.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Name", tvwStorageLoc.Nodes(0).Text)
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Object Key", tvwStorageLoc.Nodes(0).Name)
                If optNewObj.Checked Then
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Exception", "1")
                Else
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Exception", "0")
                End If
                ' The total includes the root, which is why StorageTabInit subtracts one.
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Levels", CStr(tvwStorageLoc.GetNodeCount(True)))
                ' Types are written from index 1 because slot 0 is the root, which has no folder
                ' type.
                For nCount As Int16 = 1 To UBound(m_nFolderObjectTypeIdx)
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Storage Folder Type" + CStr(nCount), cboFolderObjectType.Items(m_nFolderObjectTypeIdx(nCount)).ToString)
                Next
            End If
            bCancel = False
        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboFolderObjectType from the connector's folder object list; the resulting item order
    ''' defines the indices held in m_nFolderObjectTypeIdx.
    ''' </summary>
    Private Sub GetFolderObjects()
        Dim oAllFolderObj As List(Of KeyValuePair(Of String, String))
        Dim oSubFolderObj As New List(Of String)

        Try
            cboFolderObjectType.Items.Clear()
            oAllFolderObj = m_oConnector.GetAllFolderObjects()
            For Each oFolderObject As KeyValuePair(Of String, String) In oAllFolderObj
                cboFolderObjectType.Items.Add(oFolderObject.Value)
                ' Every type except dm_folder is also passed to GetAllSubObjects along with the
                ' combo.
                If oFolderObject.Value <> "dm_folder" Then
                    oSubFolderObj.Add(oFolderObject.Value)
                End If
            Next

            '//Update all subfolders.
            For Each strSubFolderNm As String In oSubFolderObj
                GetAllSubObjects(strSubFolderNm, cboFolderObjectType)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills lksStorage with one row per batch field, one per index field and a final document name
    ''' row.
    ''' </summary>
    Public Sub IndexAndBatchValuesInit(ByRef oSetupData As ReleaseSetupData, ByRef ctlLinks As TAPLinks)
        Try
            Dim nCount As Int16 = 0

            ' Row destinations are named by a running counter, so batch fields take 0, 1, … and
            ' index fields continue from there. Each row is then found by that number.
            For Each oBatchFld As BatchField In oSetupData.BatchFields
                AddTaplinkRow(Me.lksStorage, nCount.ToString, oBatchFld.Name)
                ' Batch field rows are typed decimal, while index field rows are left undefined.
                Me.lksStorage.FindRowByDestinationDisplayName(nCount.ToString).Source.AscentDataType = KfxIndexFieldType.KFX_REL_DECIMAL
                lksStorage_Change()
                nCount += 1
            Next
            For Each oIndexFld As IndexField In oSetupData.IndexFields
                AddTaplinkRow(Me.lksStorage, nCount.ToString, oIndexFld.Name)
                Me.lksStorage.FindRowByDestinationDisplayName(CStr(nCount)).Source.AscentDataType = KfxIndexFieldType.KFX_REL_UNDEFINED
                lksStorage_Change()
                nCount += 1
            Next
            ' Rows.Single throws when no row, or more than one, has this display name, and the
            ' Catch reports it.
            AddTaplinkRow(Me.lksStorage, DOCUMENT_NAME_DEFAULT, "1")
            Me.lksStorage.Rows.Single(Function(oRow) oRow.Destination.DisplayName = DOCUMENT_NAME_DEFAULT).Source.AscentDataType = KfxIndexFieldType.KFX_REL_CHAR
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Uses List.Contains, so the attribute name must match exactly, including case.
    ''' </summary>
    Private Function IsValidatedAttribute(lstFolderAttributes As List(Of String), strAttributeName As String) As Boolean
        If (lstFolderAttributes.Contains(strAttributeName)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Root layout: the folder-type combo is hidden, and the link table is reduced to a single
    ''' object_name row that cannot be removed.
    ''' </summary>
    Private Sub SetFolderControlsForRoot()
        Try
            ' Set while the table is rebuilt and cleared at the end.
            m_bLoadingLinkTable = True
            cboFolderObjectType.Visible = False
            lblFolderObjectType.Visible = False
            m_bExistingFolderSelected = True
            lksStorage.RemoveAllRows()

            '//Add the row.
            AddTaplinkRow(Me.lksStorage, "object_name", String.Empty)
            lksStorage.Rows(0).Source.AscentDataType = KfxIndexFieldType.KFX_REL_CHAR
            lksStorage_Change()
            fraObjectAttr.Text = My.Resources.Resources.RES_FRAME_DYNAMICALLYSELECTCAB + " - " + My.Resources.Resources.RES_FRAME_STORAGE_PROPERTIES
            cmdRemove.Enabled = False
            m_bLoadingLinkTable = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the combo position of a folder type by its text and stores it for level nCount. It
    ''' returns False, leaving the array unchanged, when the type is absent.
    ''' </summary>
    Private Function SetFolderObjectTypeIdx(ByVal strFolderObjectType As String, ByRef nCount As Int16) As Boolean
        Dim nFolderIdx As Int16

        For nFolderIdx = 0 To cboFolderObjectType.Items.Count - 1
            If strFolderObjectType = cboFolderObjectType.Items(nFolderIdx).ToString Then
                ' Preserve keeps the lower levels. The resize assumes levels arrive in ascending
                ' order, since a smaller nCount would shrink the array.
                ReDim Preserve m_nFolderObjectTypeIdx(nCount)
                m_nFolderObjectTypeIdx(nCount) = nFolderIdx
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Refreshes the combo and link table for the selected tree node. A node with no parent is the
    ''' root; any other node's Level is its folder level.
    ''' </summary>
    Private Sub SetFolderObjectTypeForTreeviewNode()
        Try
            ' PTS #0042706
            If Not tvwStorageLoc.SelectedNode.Parent Is Nothing Then
                ' Levels beyond the array's bound leave the combo untouched.
                If UBound(m_nFolderObjectTypeIdx) >= tvwStorageLoc.SelectedNode.Level Then
                    ' Setting the same SelectedIndex raises no SelectedIndexChanged event, so the
                    ' links are filled directly in that case.
                    If cboFolderObjectType.SelectedIndex = m_nFolderObjectTypeIdx(tvwStorageLoc.SelectedNode.Level) Then
                        FillLinksForFolderObjectType()
                    Else
                        ' Only the selection changes here; FillLinksForFolderObjectType is not
                        ' called directly on this path.
                        cboFolderObjectType.SelectedIndex = m_nFolderObjectTypeIdx(tvwStorageLoc.SelectedNode.Level)
                    End If
                End If

                SetFolderControlsForSubfolders()
            Else
                'Selected register is root storage directory.
                SetFolderControlsForRoot()
                ' The root's links are then loaded from the setup data on top of the single root
                ' row.
                LoadFolderLinksFromSetupData()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region

End Class
