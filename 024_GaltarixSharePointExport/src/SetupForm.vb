Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.TAPCommon.TAPControls

''' <summary>
''' The setup form: destination, folders and document sets, document, image and general tabs.
''' The Setup object fills and saves it; the form passes the user's changes on and marks the
''' setup dirty.
''' </summary>
Public Class SetupForm

    ''' <summary>Image of a folder definition node: a plain folder or a document set.</summary>
    Public Enum ESEDBFolderDocImageLevel
        ''' <summary>
        ''' The values reuse TAPFolderDef's icon indexes, so a value can be assigned straight to a
        ''' tree node's ImageIndex.
        ''' </summary>
        ESEDBNone = TAPFolderDef.NEW_FOLDER_ICON_INDEX
        ESEDBAutoSetFolder = TAPFolderDef.NEW_FILE_ICON_INDEX
    End Enum

    ''' <summary>
    ''' The Setup object owns the loading, the saving and the dirty flag; the form only forwards the
    ''' user's changes to it.
    ''' </summary>
    Private ReadOnly _setup As Setup

    ''' <summary>True while the Setup object fills the controls; changes then are not the user's.</summary>
    Friend Property IsLoading As Boolean

    Public Sub New(ByVal setup As Setup)
        InitializeComponent()
        ' InitializeComponent must run first, because the value boxes configured below are created
        ' there.
        _setup = setup
        Text = My.Resources.ReleaseScriptName
        ' Each of the four value boxes is given the same setup data that the Setup object holds.
        For Each box As KCValueBox In New KCValueBox() {subsiteUrlBox, libraryNameBox, folderNameBox, localIdBox}
            box.SetupData = setup.SetupData
        Next
        ' The form registers itself with FolderSetup so that folder setup can reach it.
        _setup.FolderSetup.SetupForm = Me
    End Sub

    Private Sub MarkDirty()
        ' Changes made while IsLoading is set come from the Setup object filling the controls, so
        ' they leave IsDirty alone; the closing prompt therefore appears only after the user has
        ' edited something.
        If Not IsLoading Then
            _setup.IsDirty = True
        End If
    End Sub

    Friend Sub EnableDisableDestinationsInput()
        ' The fixed and dynamic inputs exclude each other: the fixed mode enables the text box and
        ' the browse button and disables the three dynamic boxes, and the dynamic mode does the
        ' reverse.
        Dim isFixed As Boolean = fixedDestRadioButton.Checked
        fixedDestTextBox.Enabled = isFixed
        fixedDestBrowserButton.Enabled = isFixed
        For Each ctl As Control In New Control() {subsiteUrlBox, libraryNameBox, folderNameBox}
            ctl.Enabled = Not isFixed
        Next
    End Sub

    ''' <summary>Folder definitions can be made once the destination has folder content types.</summary>
    Friend Sub EnableFolderDefControls()
        ' The Nothing test comes before Count; the tree stays disabled when there are no folder
        ' content types or the list is empty.
        folderTreeView.Enabled = _setup.FolderSetup.FolderContentTypes IsNot Nothing AndAlso _setup.FolderSetup.FolderContentTypes.Count > 0
        folderTreeView.EnableControls()
    End Sub

    Private Sub SetupForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Points the user at what the checks on load found.
        If _setup.MissingRequiredAttributeID <> String.Empty Then
            ' The missing attribute is looked for among the document tab's links when that tab was
            ' being verified, and otherwise among the folder attributes.
            If _setup.TabIndexBeingVerifiedOnLoad = Constants.TabPageIndex.DocumentTab Then
                _setup.SetControlFocus(documentTab, documentTAPLinks, _setup.MissingRequiredAttributeID)
            Else
                _setup.SetControlFocus(folderDocumentSetTab, folderAttributes, _setup.MissingRequiredAttributeID)
            End If
        ElseIf _setup.InvalidWorkingFolder Then
            _setup.SetControlFocus(generalTab, browseWorkingFolderButton, Nothing)
        End If
    End Sub

#Region "OK, Cancel, Apply"

    Private Sub okButton_Click(sender As Object, e As EventArgs) Handles okButton.Click
        ' The form closes only when the save succeeds; after a failed save it stays open so the
        ' user can correct the input.
        If _setup.SaveSetupData() Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub applyButton_Click(sender As Object, e As EventArgs) Handles applyButton.Click
        ' Apply saves and ignores the result, and the form stays open either way.
        _setup.SaveSetupData()
    End Sub

    Private Sub SetupForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' There is no prompt when OK has already saved or when nothing has changed.
        If DialogResult = DialogResult.OK OrElse Not _setup.IsDirty Then
            Return
        End If
        ' Yes saves and then closes, or cancels the close if the save fails. No closes and
        ' discards the changes. Cancel keeps the form open.
        Select Case MessageBox.Show(My.Resources.CancelSave, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                If _setup.SaveSetupData() Then
                    DialogResult = DialogResult.OK
                Else
                    e.Cancel = True
                End If
            Case DialogResult.Cancel
                e.Cancel = True
        End Select
    End Sub

#End Region

#Region "Destination tab"

    Private Sub destinationRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles fixedDestRadioButton.CheckedChanged, dynamicDestRadioButton.CheckedChanged
        ' CheckedChanged fires for both radio buttons on a switch, one unchecking and one
        ' checking. Only the button that became checked goes on, so the work runs once per switch
        ' and never while loading.
        If IsLoading OrElse Not CType(sender, RadioButton).Checked Then
            Return
        End If
        _setup.IsDestinationDynamic = dynamicDestRadioButton.Checked
        If dynamicDestRadioButton.Checked Then
            ' A dynamic destination offers the site's content types.
            _setup.ReloadContentTypes(subsiteUrlBox.Value, libraryNameBox.Value, String.Empty, folderNameBox.Value)
        Else
            ' A fixed destination is chosen again in the site tree.
            _setup.LibraryDisplayName = String.Empty
            ' A fixed destination stays empty until the user picks one with the browse button.
            fixedDestTextBox.Text = String.Empty
        End If
        ' The input and folder tree enablement is refreshed because the mode and the content types
        ' may have changed.
        EnableDisableDestinationsInput()
        EnableFolderDefControls()
        MarkDirty()
    End Sub

    Private Sub fixedDestBrowserButton_Click(sender As Object, e As EventArgs) Handles fixedDestBrowserButton.Click
        ' The destination and dirty state change only when the destination form is confirmed;
        ' cancelling it leaves everything as it was.
        If _setup.ShowDestinationForm() = DialogResult.OK Then
            fixedDestTextBox.Text = _setup.GetRelativeDestination()
            EnableFolderDefControls()
            MarkDirty()
        End If
    End Sub

    Private Sub dynamicBox_ValueChanged(value As String) Handles subsiteUrlBox.ValueChanged, libraryNameBox.ValueChanged, folderNameBox.ValueChanged
        If IsLoading Then
            Return
        End If
        ' All three boxes share this handler, so all three values are copied into Setup, not only
        ' the one that changed.
        _setup.SubsiteURL = subsiteUrlBox.Value
        _setup.LibraryDisplayName = libraryNameBox.Value
        _setup.FolderPath = folderNameBox.Value
        MarkDirty()
    End Sub

#End Region

#Region "Folders and document sets tab"

    Private Sub folderTreeView_AddFolderClicked() Handles folderTreeView.AddFolderClicked
        _setup.FolderSetup.AddNodeToFolderDefinition()
        ' Adding or deleting a node can change which node is the leaf, so the leaf's content type
        ' is applied again.
        LeafChanged()
    End Sub

    Private Sub folderTreeView_DeleteFolderClicked() Handles folderTreeView.DeleteFolderClicked, folderTreeView.SubfolderDeleteKeyPressed
        ' No confirmation is asked when no node is selected, and the delete happens only on Yes.
        If folderTreeView.Subfolders.SelectedNode Is Nothing OrElse
            MessageBox.Show(My.Resources.ConfirmDelete, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If
        _setup.FolderSetup.DeleteNodeFromFolderDefinition()
        LeafChanged()
    End Sub

    ''' <summary>The leaf's content type decides the document content types that can be chosen.</summary>
    Private Sub LeafChanged()
        Dim leaf As TreeNode = folderTreeView.GetLeafNode()
        ' When the tree has no leaf, Nothing is passed as the content type.
        _setup.FolderSetup.SetContentType(If(leaf Is Nothing, Nothing, leaf.Tag))
        _setup.DocumentSetup.RefreshContentTypeCombo()
        MarkDirty()
    End Sub

    Private Sub folderTreeView_SubfolderNodeSelected(nodeSelected As TreeNode) Handles folderTreeView.SubfolderNodeSelected
        ' The selected node's Tag must hold a FolderDefinitionData; the attributes controller then
        ' shows that definition.
        _setup.FolderSetup.FolderAttributesController.FolderDefinitionData = CType(nodeSelected.Tag, FolderDefinitionData)
    End Sub

    Private Sub folderContentTypeComboBox_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles folderContentTypeComboBox.SelectionChangeCommitted
        Dim node As TreeNode = folderTreeView.Subfolders.SelectedNode
        Dim contentType As BackendContentType = TryCast(folderContentTypeComboBox.SelectedItem, BackendContentType)
        ' A commit with no selected node, or with a selected item that is not a
        ' BackendContentType, is ignored.
        If node Is Nothing OrElse contentType Is Nothing Then
            Return
        End If
        Dim data As FolderDefinitionData = CType(node.Tag, FolderDefinitionData)
        If data.ContentType.Id = contentType.Id Then
            Return
        End If
        ' The document set warning is used when either the old or the new content type is a
        ' document set.
        Dim message As String = If(data.ContentType.IsDocumentSet() OrElse contentType.IsDocumentSet(), My.Resources.ConfirmDocumentSetContentTypeChange, My.Resources.ConfirmFolderContentTypeChange)
        ' Confirmation is asked only when some link is non-empty. On refusal, the combo is set
        ' back to the old content type's id.
        If data.Links.Exists(Function(l) Not String.IsNullOrEmpty(l)) AndAlso
            MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> DialogResult.OK Then
            folderContentTypeComboBox.SelectedValue = data.ContentType.Id
            Return
        End If
        ' The old links are discarded and one empty link is made per field of the new content
        ' type, so link indexes keep matching field indexes.
        data = New FolderDefinitionData(contentType, contentType.Fields.Select(Function(f) String.Empty).ToList())
        node.Tag = data
        node.Text = String.Empty
        node.ImageIndex = If(contentType.IsDocumentSet(), ESEDBFolderDocImageLevel.ESEDBAutoSetFolder, ESEDBFolderDocImageLevel.ESEDBNone)
        node.SelectedImageIndex = node.ImageIndex
        _setup.FolderSetup.FolderAttributesController.FolderDefinitionData = data
        ' Only the leaf's content type affects the document content types, so other nodes skip
        ' LeafChanged.
        If node Is folderTreeView.GetLeafNode() Then
            LeafChanged()
        End If
        MarkDirty()
    End Sub

    ''' <summary>A column's link goes into the folder definition; the name column also names the node.</summary>
    Private Sub folderAttributes_RowTextChanged(row As TAPLinksRow) Handles folderAttributes.RowTextChanged
        Dim node As TreeNode = folderTreeView.Subfolders.SelectedNode
        If node Is Nothing Then
            Return
        End If
        Dim data As FolderDefinitionData = CType(node.Tag, FolderDefinitionData)
        Dim index As Integer = folderAttributes.Rows.IndexOf(row)
        ' The row index doubles as the field index; rows beyond the definition's links are
        ' ignored.
        If index < 0 OrElse index >= data.Links.Count Then
            Return
        End If
        data.Links(index) = row.SourceText
        ' For example, when row 0 is the FileLeafRef field and its text becomes {@Invoice}, both
        ' Links(0) and the node's text become {@Invoice}.
        If data.ContentType.Fields(index).Name = "FileLeafRef" Then
            node.Text = row.SourceText
        End If
        MarkDirty()
    End Sub

#End Region

#Region "Document, image and general tabs"

    Private Sub documentContentTypeCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles documentContentTypeCombobox.SelectedIndexChanged
        ' SelectedIndexChanged also fires while the controls are being filled, so only the user's
        ' changes are passed on.
        If Not IsLoading Then
            _setup.HandleDocContentTypeUserChange()
            MarkDirty()
        End If
    End Sub

    Private Sub control_Changed(sender As Object, e As EventArgs) Handles imageTypeCombobox.SelectedIndexChanged, ocrCheckBox.CheckedChanged,
        skipFirstPageCheckBox.CheckedChanged, useWebdavCheckBox.CheckedChanged, workingFolderTextBox.TextChanged
        ' MarkDirty itself skips changes made while loading, so these events need no check of
        ' their own.
        MarkDirty()
    End Sub

    Private Sub documentTAPLinks_RowTextChanged(row As TAPLinksRow) Handles documentTAPLinks.RowTextChanged
        MarkDirty()
    End Sub

    Private Sub localIdBox_ValueChanged(value As String) Handles localIdBox.ValueChanged
        MarkDirty()
    End Sub

    Private Sub browseWorkingFolderButton_Click(sender As Object, e As EventArgs) Handles browseWorkingFolderButton.Click
        ' The dialog opens at the current folder. A chosen path goes into the text box, whose
        ' TextChanged event marks the setup dirty.
        Using dialog As New FolderBrowserDialog() With {.Description = My.Resources.SelectReleaseWorkingFolder, .SelectedPath = workingFolderTextBox.Text}
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                workingFolderTextBox.Text = dialog.SelectedPath
            End If
        End Using
    End Sub

    Private Sub alternateCredentialsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles alternateCredentialsCheckBox.CheckedChanged
        ' The runtime user button is usable only while alternate credentials are checked.
        selectRuntimeUserButton.Enabled = alternateCredentialsCheckBox.Checked
        MarkDirty()
    End Sub

    Private Sub selectRuntimeUserButton_Click(sender As Object, e As EventArgs) Handles selectRuntimeUserButton.Click
        ' The setup is marked dirty only when the runtime login form is confirmed.
        If _setup.ShowLoginRuntimeForm() = DialogResult.OK Then
            MarkDirty()
        End If
    End Sub

#End Region

End Class
