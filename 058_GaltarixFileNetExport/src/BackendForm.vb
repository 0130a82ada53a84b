' Connects the setup logic to the controls of a SetupForm, so settings are read and written
' straight on the form's controls rather than kept in a separate copy. One shared instance is
' built by the GetInstance overload that takes the form and the setup data, and it is reused until
' ClearInstance drops it. Validation methods combine the folder tree, the document link rows and
' the setup data's field lists, and ask the user through message boxes when something looks
' incomplete. Some calls depend on earlier ones: the image combobox must be filled before an image
' type is selected, and the object store list expects items before its first entry is selected.
Imports Galtarix.TAPCommon
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.FileNet.ConnectorInterface
Imports Galtarix.FileNet.Connector

Public Class BackendForm
    ''' <summary>
    ''' The form whose controls every member of this class reads or writes; it is set once in the
    ''' constructor and never replaced.
    ''' </summary>
    Private m_oSetupForm As SetupForm

#Region "Constructors"

    ''' <summary>
    ''' Protected, so outside code gets an instance only through GetInstance; both link controls are
    ''' initialised with the setup data before their column headings are set.
    ''' </summary>
    Protected Sub New(ByRef setupForm As SetupForm, ByVal _setupData As IReleaseSetupDataNet)
        m_oSetupForm = setupForm

        ' Initialize the FolderAttribute control.
        m_oSetupForm.folderAttributes.Init(_setupData)
        m_oSetupForm.documentTAPLinks.Init(_setupData)

        ' Set the column heading values.
        m_oSetupForm.folderAttributes.DestinationHeadingText = My.Resources.DestinationHeadingText
        m_oSetupForm.folderAttributes.SourceHeadingText = My.Resources.SourceHeadingText

        m_oSetupForm.documentTAPLinks.DestinationHeadingText = My.Resources.DestinationHeadingText
        m_oSetupForm.documentTAPLinks.SourceHeadingText = My.Resources.SourceHeadingText
        ' Kept for CheckForUnusedIndexFields and CheckForUnusedBatchFields, which read the field
        ' definitions from it.
        Me.m_oSetupData = _setupData
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets the SetupForm this instance works on.
    ''' </summary>
    Public ReadOnly Property SetupForm() As SetupForm
        Get
            Return m_oSetupForm
        End Get
    End Property
#End Region
#Region " Factory methods "

    ''' <summary>
    ''' Call for the BackendForm.Instance static variable.
    ''' If m_oThisInstance = Nothing you are not calling the constructor
    ''' so do not have access to the initial setupform and setupdata variable.
    ''' </summary>
    Public Shared Function GetInstance() As BackendForm
        ' Returns Nothing until the two-argument overload has run, or again after ClearInstance.
        Return m_oThisInstance
    End Function

    ''' <summary>
    ''' Shared by the whole application domain, so every caller of GetInstance works on the same
    ''' form.
    ''' </summary>
    Private Shared m_oThisInstance As BackendForm
    Public Shared Function GetInstance(ByRef setupForm As SetupForm, ByVal _setupData As IReleaseSetupDataNet) As BackendForm
        ' Once an instance exists the arguments are ignored, so a new form or new setup data only
        ' takes effect after ClearInstance has been called first.
        If m_oThisInstance Is Nothing Then m_oThisInstance = New BackendForm(setupForm, _setupData)
        Return m_oThisInstance
    End Function
    Public Shared Sub ClearInstance()
        ' The next two-argument GetInstance call then builds a fresh instance bound to the form it
        ' is given.
        m_oThisInstance = Nothing
    End Sub

    Private m_oSetupData As IReleaseSetupDataNet
#End Region

#Region "Pubic Methods"
    Public Sub AddDummyItem()
        ' Appends the placeholder text; RemmoveDummyItem later removes it only if it is still the
        ' first item.
        Me.m_oSetupForm.cboObjectStore.Items.Add(My.Resources.ObjectStoreDefault)
    End Sub
    Public Sub RemmoveDummyItem()
        ' Reads Items(0) without checking the count, so the combobox must hold at least one item;
        ' the first item is removed only when its text equals the placeholder exactly.
        If (Me.m_oSetupForm.cboObjectStore.Items(0).ToString.Equals(My.Resources.ObjectStoreDefault)) Then
            Me.m_oSetupForm.cboObjectStore.Items.RemoveAt(0)
        End If

    End Sub
    ''' <summary>
    ''' Display names are appended after any items already present, so a placeholder added by
    ''' AddDummyItem stays in front of them.
    ''' </summary>
    Public Sub FillDataToStorage(ByVal backendObjectStoreCollection As Galtarix.FileNet.ConnectorInterface.IBackendObjectStoreCollection)
        For Each currentObjectStore As Galtarix.FileNet.ConnectorInterface.IBackendObjectStore In backendObjectStoreCollection
            Me.m_oSetupForm.cboObjectStore.Items.Add(currentObjectStore.DisplayName)
        Next
        ' Selects whatever item is first, which is the placeholder if it was added before; setting
        ' index 0 requires the combobox to hold at least one item at this point.
        Me.m_oSetupForm.cboObjectStore.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The name of the ObjectStore combobox.
    ''' </summary>
    Public Property ObjectStoreName() As String
        Get
            Return Me.m_oSetupForm.cboObjectStore.Text
        End Get
        Set(ByVal value As String)
            Me.m_oSetupForm.cboObjectStore.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Change the FileStore name in the combobox and still
    ''' leave the focus on the same element.
    ''' </summary>
    Public Sub RestoreStoreName(ByVal oldName As String)
        ' Disabling a focused WinForms control moves the focus elsewhere, so the focus state is
        ' read first and given back to the combobox after the old name is written through
        ' ObjectStoreName.
        Dim hasFocus As Boolean

        ' Save the orignal focus status of the control.
        hasFocus = Me.m_oSetupForm.cboObjectStore.Focused

        ' Disable the control.
        Me.m_oSetupForm.cboObjectStore.Enabled = False

        ' Set the ObjectStore name back to the previous value.
        Me.ObjectStoreName = oldName

        ' Re-enable the control.
        Me.m_oSetupForm.cboObjectStore.Enabled = True

        ' Restore the original control focus.
        If hasFocus = True Then
            Me.m_oSetupForm.cboObjectStore.Focus()
        End If
    End Sub

    Public Property RootDestination() As String
        Get
            Return Me.m_oSetupForm.txtRootPath.Text
        End Get
        Set(ByVal value As String)
            ' The tooltip is set to the full path so a path wider than the text box can still be
            ' read.
            Me.m_oSetupForm.txtRootPath.Text = value

            ' Update the tooltip.
            Me.m_oSetupForm.SetupToolTip.SetToolTip(Me.m_oSetupForm.txtRootPath, Me.m_oSetupForm.txtRootPath.Text)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FolderClass value of the selected Folder.
    ''' </summary>
    Public Property FolderClass() As String
        Get
            ' SelectedValue comes from the combobox's data binding to FolderClassBindingSource,
            ' not from the visible text.
            Return CStr(m_oSetupForm.cboFolderClass.SelectedValue)
        End Get
        Set(ByVal value As String)
            Me.m_oSetupForm.cboFolderClass.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Checkbutton Unfile Document
    ''' </summary>
    Public Property IsUnfileDocuments() As Boolean
        Get
            Return m_oSetupForm.checkBoxUnfileDocuments.Checked
        End Get
        Set(ByVal value As Boolean)
            m_oSetupForm.checkBoxUnfileDocuments.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the number of folders that are currently defined.
    ''' </summary>
    Public ReadOnly Property FolderCount() As Integer
        Get
            ' Counts only the top-level nodes of the tree; folders nested below the root are not
            ' added to this number.
            Return Me.m_oSetupForm.folderTreeView.Subfolders.Nodes.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the selected TreeNode in the folderTreeView.Subfolders
    ''' </summary>
    Public Property SelectedFolder() As TreeNode
        Get
            Return Me.m_oSetupForm.folderTreeView.Subfolders.SelectedNode
        End Get
        Set(ByVal value As TreeNode)
            Me.m_oSetupForm.folderTreeView.Subfolders.SelectedNode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the root folder.
    ''' </summary>
    Public ReadOnly Property RootFolder() As TreeNode
        Get
            ' Throws when the tree is empty, so callers check FolderCount first, as
            ' SelectLeafFolder and GetLinksOfDefinition do.
            Return Me.m_oSetupForm.folderTreeView.Subfolders.Nodes(0)
        End Get
    End Property

    ''' <summary>
    ''' Returh the leaf folder.
    ''' </summary>
    Public ReadOnly Property LeafFolder() As TreeNode
        Get
            Return Me.m_oSetupForm.folderTreeView.GetLeafNode
        End Get
    End Property

    ''' <summary>
    ''' Selects the active leaf folder in the tree view.
    ''' </summary>
    Public Sub SelectLeafFolder()
        ' With an empty tree the selection is left unchanged.
        If Me.FolderCount > 0 Then
            Me.m_oSetupForm.folderTreeView.Subfolders.SelectedNode = Me.m_oSetupForm.folderTreeView.GetLeafNode
        End If
    End Sub

    ''' <summary>
    ''' Delete the selected folder from the folderTreeView.Subfolders
    ''' </summary>
    Public Sub DeleteSelectedFolder()
        ' In debug builds Debug.Fail reports the missing selection; in release builds the method
        ' simply returns and nothing is deleted.
        If Me.m_oSetupForm.folderTreeView.Subfolders.SelectedNode Is Nothing Then
            Debug.Fail("Should have a selected node.")
            Return
        End If
        Me.m_oSetupForm.folderTreeView.DeleteNode(Me.m_oSetupForm.folderTreeView.Subfolders.SelectedNode)

        ' The folder class combobox stays usable only while at least one folder remains, and the
        ' Apply button is enabled because the tree has changed.
        Me.m_oSetupForm.cboFolderClass.Enabled = Me.FolderCount > 0
        m_oSetupForm.EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Adds the new folder to the Setup tree.
    ''' </summary>
    Public Sub AddNewFolder(ByVal folderName As String, ByVal folderDefinitionData As FolderDefinitionData)
        ' The folder definition data travels with the new node, and GetLinksOfDefinition later
        ' reads it back from each node's Tag.
        m_oSetupForm.folderTreeView.AddNewNode(folderName, folderDefinitionData, 0, -1)
    End Sub

    Public Sub ClearFolders()
        ' The folder attribute rows are removed only when the tree had nodes; with an empty tree
        ' both are left untouched.
        If (Me.m_oSetupForm.folderTreeView.Subfolders.Nodes.Count > 0) Then
            m_oSetupForm.folderTreeView.Subfolders.Nodes.Clear()
            m_oSetupForm.folderAttributes.RemoveAllRows()
        End If
    End Sub

    Public Sub UpdateFolderClassSource(ByVal backendObjectClass As List(Of IBackendObjectClass))
        ' Clearing the binding source first makes it rebind even when the same list instance is
        ' passed again, so the folder class combobox shows the current contents.
        m_oSetupForm.FolderClassBindingSource.DataSource = Nothing
        m_oSetupForm.FolderClassBindingSource.DataSource = backendObjectClass
    End Sub

#Region " Document Link pane code "

    Public ReadOnly Property DocumentClass() As BackendObjectClass
        Get
            ' Returns Nothing when no item is selected.
            Return CType(Me.m_oSetupForm.cboDocumentClass.SelectedItem, BackendObjectClass)
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Document class defined in the DocumentLinks.
    ''' </summary>
    Public Property DocumentClassName() As String
        Get
            Return Me.m_oSetupForm.cboDocumentClass.Text
        End Get
        Set(ByVal value As String)
            Me.m_oSetupForm.cboDocumentClass.Text = value
        End Set
    End Property

    Public ReadOnly Property DocumentLinkRows() As List(Of TAPLinksRow)
        Get
            Return CType(Me.m_oSetupForm.documentTAPLinks.Rows, List(Of TAPLinksRow))
        End Get
    End Property

    ''' <summary>
    ''' Sets the Id of the Document class.
    ''' </summary>
    Public WriteOnly Property DocumentClassId() As String
        Set(ByVal value As String)
            ' Selection goes through the binding's value member, so the string must equal a value
            ' of an item in DocumentClassBindingSource.
            Me.m_oSetupForm.cboDocumentClass.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value indicating whether or not to Export Duplication
    ''' document.
    ''' </summary>
    Public Property IsExportDuplicationDoc() As Boolean
        Get
            Return Me.m_oSetupForm.optReleaseDupDoc.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.optReleaseDupDoc.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value indicating whether or not to Export fail Duplication document
    ''' </summary>
    Public Property IsExportFailureDuplicationDoc() As Boolean
        Get
            Return Me.m_oSetupForm.optFailDupDoc.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.optFailDupDoc.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether existing document should be replaced
    ''' </summary>
    Public Property IsReplaceExistingDocument() As Boolean
        Get
            Return Me.m_oSetupForm.optReplaceDupDoc.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.optReplaceDupDoc.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Controls only whether the replace option can be chosen; its checked state is kept by
    ''' IsReplaceExistingDocument.
    ''' </summary>
    Public Property EnableReplaceExistingDocument() As Boolean
        Get
            Return Me.m_oSetupForm.optReplaceDupDoc.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.optReplaceDupDoc.Enabled = value
        End Set
    End Property

    Public Sub ResetDocumentClass()
        ' Requires at least one bound document class; IsDocumentConfigured treats index 0 as no
        ' class chosen.
        Me.m_oSetupForm.cboDocumentClass.SelectedIndex = 0
    End Sub

    Public Sub UpdateDocumentClassSource(ByVal backendObjectClass As List(Of IBackendObjectClass))
        ' Same reset-then-assign pattern as UpdateFolderClassSource, so rebinding an unchanged
        ' list still refreshes the combobox.
        m_oSetupForm.DocumentClassBindingSource.DataSource = Nothing
        m_oSetupForm.DocumentClassBindingSource.DataSource = backendObjectClass
    End Sub

    Public Sub RemoveAllDocumentTapLink()
        m_oSetupForm.documentTAPLinks.RemoveAllRows()
    End Sub

    Public Sub AddEmptyDocumentLinkRow(ByVal destination As TAPCommon.TAPControls.Destination)
        ' Adds a row for the destination with an empty source text, which OkToRemoveLinks and
        ' IsDocumentConfigured count as not filled in.
        m_oSetupForm.documentTAPLinks.AddRow(destination, String.Empty)
    End Sub

    Public Sub UpdateDocumentLinkRow(ByVal destination As FileNetDestination)
        ' Rows are matched by display name only and just the first match is updated; when no row
        ' matches, nothing changes.
        Dim linksRow = Me.m_oSetupForm.documentTAPLinks.Rows.Where(Function(x) x.Destination.DisplayName = destination.DisplayName).FirstOrDefault()
        If linksRow IsNot Nothing Then
            linksRow.Destination = destination
        End If
    End Sub

    ''' <summary>
    ''' Checks if any document link is selected.
    ''' Based on the results, we want to warn the
    ''' user or not.
    ''' </summary>
    ''' <returns>Boolean value</returns>
    Public Function OkToRemoveLinks() As Boolean
        ' The warning appears only when at least one row has source text; with no filled row, or
        ' no rows at all, the links can be removed without asking.
        Dim hasSource = Me.m_oSetupForm.documentTAPLinks.Rows.Any(Function(row) (Not String.IsNullOrEmpty(row.Source.Text)))
        If hasSource Then
            Return ShowWarning(My.Resources.ChangeDocClass) = DialogResult.Yes
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks if all required fields in the Document node
    ''' have been filled in.
    ''' </summary>
    ''' <returns>Boolean value</returns>
    Public Function IsDocumentConfigured() As Boolean
        ' Checks the Enabled state of destinationTab, not documentTab; when it is disabled the
        ' document part is reported as not configured.
        If Me.m_oSetupForm.destinationTab.Enabled = False Then
            Return False
        End If

        ' Index 0 of the document class combobox counts as no class chosen.
        Dim Isdocsrc = Me.m_oSetupForm.cboDocumentClass.SelectedIndex = 0

        Dim Isdocslink = Me.m_oSetupForm.documentTAPLinks.Rows.All(Function(row) String.IsNullOrEmpty(row.Source.Text))
        Dim IsestDuplicate As Boolean = IsExportDuplicationDoc

        ' Returns False only when all three hold, for example class index 0, every link source
        ' empty and the export-duplicate option checked; changing any one of them gives True.
        Return Not (Isdocsrc And Isdocslink And IsestDuplicate)
    End Function

    Public Function IsDestinationConfigured() As Boolean
        ' Checks the Enabled state of documentTab; when it is disabled the destination is reported
        ' as not configured.
        If Me.m_oSetupForm.documentTab.Enabled = False Then
            Return False
        End If
        Dim rootPath = RootDestination
        ' Counts the '>' characters in the root path, for example a path "A>B" gives 1.
        Dim currentRootTemp = rootPath.Count(Function(c) (CStr(c) = ">"))

        Dim currentFolder = FolderCount
        Dim currentFolderValue = IsUnfileDocuments

        ' Returns False only for a root path with exactly one '>', no folders in the tree and
        ' unfiling switched off; for example "A>B" with an empty tree and the box unchecked gives
        ' False, while "A>B>C" gives True.
        Return Not (currentRootTemp = 1 And currentFolder = 0 And currentFolderValue = False)
    End Function
#End Region
#End Region 'Public Methods

#Region " Private methods "
    Public Function CheckForUnusedIndexFields() As Boolean

        Dim allIndexFieldsString As New List(Of String)
        Dim links = GetLinksOfDefinition()
        ' The pattern matches tokens such as {@Invoice} in each folder link; only links that
        ' contain at least one token are kept.
        Dim pattern = (From row In links Select New With {
                           row,
                           .rowMatchCollection = Text.RegularExpressions.Regex.Matches(row, "{@([^{}]+)}", Text.RegularExpressions.RegexOptions.IgnoreCase)
                           }).
                              Where(Function(c) (c.rowMatchCollection.Count > 0)).
                              Select(Function(c) c.rowMatchCollection)

        ' Get the links from the document link rows.
        Dim docLinkSource = (From row In Me.m_oSetupForm.documentTAPLinks.Rows Select New With {
                                 row,
                                 .rowMatchCollection = Text.RegularExpressions.Regex.Matches(row.Source.Text, "{@([^{}]+)}", Text.RegularExpressions.RegexOptions.IgnoreCase)
                                 }).
                                 Where(Function(c) (c.rowMatchCollection.Count > 0)).
                                 Select(Function(c) c.rowMatchCollection)

        ' Merge the 2 sets of match collections together.
        Dim totalMatches = pattern.Union(docLinkSource)

        ' Create a string containing all the parameters used in the setup forms.
        allIndexFieldsString = New List(Of String)
        For Each matchCollection In totalMatches
            ' Each Match value includes the braces and the @ sign, so entries look like {@Invoice}
            ' and can be compared with the strings built below.
            allIndexFieldsString.AddRange(From o In matchCollection.Cast(Of Object) Select CType(o, System.Text.RegularExpressions.Match).Value)
        Next

        Dim stringHasTooManyFields = False
        ' Each index field Name is wrapped as "{@" & Name & "}" and kept only if that exact string
        ' was not found; List.Contains compares the text exactly, so the case must match too.
        Dim indexfields = (From field In Me.m_oSetupData.IndexFields Select New With {field, .strIndexField = "{@" & field.Name & "}"}).
            Where(Function(c) (Not allIndexFieldsString.Contains(c.strIndexField))).
            Select(Function(c) c.field.Name)

        ' At most 10 names are listed; for example 12 unused fields show the first 10 followed by
        ' the AndMore line.
        If indexfields.Count > 10 Then
            indexfields = indexfields.Take(10)
            stringHasTooManyFields = True
        End If

        ' Each name becomes a tab, the name and a line break; for unused fields A and B this gives
        ' vbTab & "A" & vbCrLf & vbTab & "B" & vbCrLf.
        Dim resultList As String = indexfields.Aggregate(String.Empty, Function(current1, s) current1 + vbTab + s + vbCrLf)

        If Not String.IsNullOrEmpty(resultList) Then
            ' The OK/Cancel dialog decides whether the settings are saved anyway.
            Return (ShowQuestion(My.Resources.ResMsgIndexFieldNotBeingUsed + vbNewLine + resultList +
                    CType(IIf(stringHasTooManyFields, vbTab + My.Resources.AndMore + vbNewLine, String.Empty), String) +
                    My.Resources.ResMsgAskSaveSetting) = DialogResult.OK)
        End If

        ' With no unused fields the result is empty and no dialog is shown.
        Return True
    End Function

    ''' <summary>
    ''' Does the same check as CheckForUnusedIndexFields, but for batch fields written as {$Name};
    ''' the $ is escaped in the pattern because it is a regex anchor otherwise.
    ''' </summary>
    Public Function CheckForUnusedBatchFields() As Boolean
        Dim allBatchFieldsString As New List(Of String)
        Dim links = GetLinksOfDefinition()
        Dim pattern = (From row In links
                       Select New With {row, .rowMatchCollection = Text.RegularExpressions.Regex.Matches(row, "{\$([^{}]+)}", Text.RegularExpressions.RegexOptions.IgnoreCase)}).
                          Where(Function(c) (c.rowMatchCollection.Count > 0)).
                          Select(Function(c) c.rowMatchCollection)

        ' Get the links from the document link rows.
        Dim docLinkSource = (From row In Me.m_oSetupForm.documentTAPLinks.Rows
                             Select New With {row, .rowMatchCollection = Text.RegularExpressions.Regex.Matches(row.Source.Text,
                                     "{\$([^{}]+)}", Text.RegularExpressions.RegexOptions.IgnoreCase)}).
                             Where(Function(c) (c.rowMatchCollection.Count > 0)).
                             Select(Function(c) c.rowMatchCollection)

        ' Merge the 2 sets of match collections together.
        Dim totalMatches = pattern.Union(docLinkSource)

        ' Create a string containing all the parameters used in the setup forms.
        allBatchFieldsString = New List(Of String)
        For Each matchCollection In totalMatches
            allBatchFieldsString.AddRange(From o In matchCollection.Cast(Of Object) Select CType(o, System.Text.RegularExpressions.Match).Value)
        Next

        Dim stringHasTooManyFields = False
        ' Batch fields are read through the ReleaseSetupDataAdapter wrapper, so the setup data
        ' passed to the constructor must be of that type or the cast throws.
        Dim batchfields = (From field In CType(Me.m_oSetupData, TAPLib.ReleaseSetupDataAdapter).IReleaseSetupData.BatchFields Select New With {field, .strBatchField = "{$" & field.Name & "}"}).
            Where(Function(c) (Not allBatchFieldsString.Contains(c.strBatchField))).
            Select(Function(c) c.field.Name)

        ' Same limit of 10 listed names, with the AndMore line when more remain.
        If batchfields.Count > 10 Then
            batchfields = batchfields.Take(10)
            stringHasTooManyFields = True
        End If

        Dim resultList = batchfields.Aggregate(String.Empty, Function(current1, s) current1 + (vbTab + s + vbCrLf))

        If Not String.IsNullOrEmpty(resultList) Then
            Return (ShowQuestion(My.Resources.ResMsgBatchFieldNotBeingUsed + vbNewLine + resultList +
                                 CType(IIf(stringHasTooManyFields, vbTab + My.Resources.AndMore + vbNewLine, String.Empty), String) +
                                 My.Resources.ResMsgAskSaveSetting) = DialogResult.OK)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Collects the link strings of every folder in the tree into one list; with no folders it
    ''' returns an empty list.
    ''' </summary>
    Private Function GetLinksOfDefinition() As List(Of String)
        ' Count the number of subfolder in the FileNet tree.
        If (Me.FolderCount = False) Then
            Return New List(Of String)
        End If

        ' Get the FolderDefinitionData for each folder.

        ' Then loop through the entire subfolder chain and get the link values
        ' for each folder.

        ' Start at the root folder and get the root folder.
        ' Save the folder in a list.
        ' Get the child folders until no more child nodes are found.
        Dim listOfNodes As List(Of TreeNode) = New List(Of TreeNode)
        ' Only the first child of each node is followed, so the walk covers a single chain from
        ' the root down to the deepest first child; sibling nodes are not visited.
        Dim currentNode = Me.RootFolder
        listOfNodes.Add(currentNode)

        ' For a tree Root > Sub1 > Sub2 the loop adds Sub1 and then Sub2 and stops when Sub2 has
        ' no children.
        Do While currentNode.Nodes.Count > 0
            currentNode = currentNode.Nodes(0)
            listOfNodes.Add(currentNode)
        Loop

        ' Every node in the chain must carry a FolderDefinitionData in its Tag; a node without one
        ' would fail when its Links are read.
        Dim links = (From node In listOfNodes Select New With {node, .data = CType(node.Tag, FolderDefinitionData)}).
            Select(Function(c) c.data.Links)
        ' At this point listOfNotes should contain all the folders.
        ' Also the Tag of these folders should hold the FolderDefinitionData.
        ' So we can use a LINQ query to access all the links for all the folders.
        Dim all As New List(Of String)
        ' The folders' link lists are joined in order from the root downward.
        For Each l In links
            all.AddRange(l)
        Next
        Return all
    End Function

#End Region

#Region "OCR Options Properties"

    Public Property IsOCREnable() As Boolean
        Get
            Return m_oSetupForm.chkOCR.Checked
        End Get
        Set(ByVal value As Boolean)
            m_oSetupForm.chkOCR.Checked = value
        End Set
    End Property

#End Region

#Region "Image tab properties"
    Public ReadOnly Property ImageType() As ImageTypeDef
        Get
            ' The items are ImageTypeDef objects created by InitImageTypeCombobox; this returns
            ' Nothing when nothing is selected.
            Return CType(Me.m_oSetupForm.imageTypeCombobox.SelectedItem, ImageTypeDef)
        End Get
    End Property

    ''' <summary>
    ''' Selects the entry whose ACValue, as a string, equals typeName; when no entry matches, the
    ''' first entry is selected.
    ''' </summary>
    Public Sub SetImageType(ByVal typeName As String)
        Dim isValueFound As Boolean = False
        For Each currentImageType As ImageTypeDef In Me.m_oSetupForm.imageTypeCombobox.Items

            If currentImageType.ACValue.ToString() = typeName Then
                ' Index is the position stored when the item was created, which matches its place
                ' in the list as long as the items come from InitImageTypeCombobox.
                Me.m_oSetupForm.imageTypeCombobox.SelectedIndex = currentImageType.Index
                isValueFound = True
                Exit For
            End If
        Next

        ' Also covers an empty or unknown typeName; this still requires the combobox to have been
        ' filled first.
        If Not isValueFound Then
            Me.m_oSetupForm.imageTypeCombobox.SelectedIndex = 0
        End If
    End Sub

    Public Sub InitImageTypeCombobox()
        ' Clearing first lets this method be called more than once without duplicating entries.
        Me.m_oSetupForm.imageTypeCombobox.Items.Clear()

        ' Items.Count is read before each Add, so the 13 entries get Index values 0 to 12 in the
        ' order they are added here.
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.MultipageTiffG4,
                             TAPLib.AC_IMAGE_TYPE.MTIFF_G4,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.MultipageTiffG3,
                             TAPLib.AC_IMAGE_TYPE.MTIFF_G31D,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.MultipageTiffG32D,
                              TAPLib.AC_IMAGE_TYPE.MTIFF_G32D,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.MultipageTiffUncompressed,
                              TAPLib.AC_IMAGE_TYPE.MTIFF_RAW,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.MultipageTiffJPEG,
                             TAPLib.AC_IMAGE_TYPE.MTIFF_JPEG,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.TiffG4,
                             TAPLib.AC_IMAGE_TYPE.TIFF_G4,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.TiffG3,
                             TAPLib.AC_IMAGE_TYPE.TIFF_G31D,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.TiffUncompressed,
                              TAPLib.AC_IMAGE_TYPE.TIFF_RAW,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.TiffG32D,
                              TAPLib.AC_IMAGE_TYPE.TIFF_G32D,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.TiffJPEGCompression,
                              TAPLib.AC_IMAGE_TYPE.TIFF_JPEG,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.PCXPackBytes,
                              TAPLib.AC_IMAGE_TYPE.PCX_PACKBYTES,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
             New ImageTypeDef(My.Resources.JPGJPEGCompression,
                              TAPLib.AC_IMAGE_TYPE.JPG_JPEG,
                              Me.m_oSetupForm.imageTypeCombobox.Items.Count))
        Me.m_oSetupForm.imageTypeCombobox.Items.Add(
            New ImageTypeDef(My.Resources.GaltarixPDF,
                             TAPLib.AC_IMAGE_TYPE.GALTARIX_PDF,
                             Me.m_oSetupForm.imageTypeCombobox.Items.Count))

        ' The first entry, the multipage TIFF G4 type, is the default selection.
        Me.m_oSetupForm.imageTypeCombobox.SelectedIndex = 0
    End Sub


    Public Property WorkingFolder() As String
        Get
            ' Leading and trailing spaces are removed on read only; the setter stores the text as
            ' given.
            Return Me.m_oSetupForm.txtWorkingFolder.Text.Trim
        End Get

        Set(ByVal value As String)
            Me.m_oSetupForm.txtWorkingFolder.Text = value
        End Set
    End Property

    Public Property IsSkipFirstPage() As Boolean
        Get
            Return Me.m_oSetupForm.chkSkipFirstPage.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.chkSkipFirstPage.Checked = value
        End Set
    End Property
#End Region

#Region "General Tab Properties"
    Public Property IsUseCMISRepositoryDocumentId() As Boolean
        Get
            Return Me.m_oSetupForm.cboUseCMISRepositoryDocumentId.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.m_oSetupForm.cboUseCMISRepositoryDocumentId.Checked = value
        End Set
    End Property
    Public Property MultiValueSeperator() As String
        Get
            Return Me.m_oSetupForm.txtMultiValueSeperator.Text
        End Get
        Set(ByVal value As String)
            Me.m_oSetupForm.txtMultiValueSeperator.Text = value
        End Set
    End Property
    Public Property ExecutionTimeout() As Integer
        Get
            Return Convert.ToInt32(Me.m_oSetupForm.txtExecutionTimeout.Value)
        End Get
        Set(ByVal value As Integer)
            Me.m_oSetupForm.txtExecutionTimeout.Value = value
        End Set
    End Property
#End Region

#Region "Message Display"
    Public Sub EnableAppyButton()
        Me.m_oSetupForm.EnableAppyButton()
    End Sub

    Public Function ShowError(ByVal message As String) As DialogResult
        ' All four dialog helpers use the release script name as caption and differ only in
        ' buttons and icon; callers compare the result with Yes for ShowWarning and with OK for
        ' ShowQuestion.
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    Public Function ShowWarning(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
    End Function

    Public Function ShowQuestion(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
    End Function

    Public Function ShowMessage(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Function
#End Region

#Region "Focus Control"
    ''' <summary>
    ''' Focuses to the specified control uin the specified tab page.
    ''' </summary>
    ''' <param name="tab">The tab page to which focus will be set.</param>
    ''' <param name="ctl">The control to which focus will be set.</param>
    Public Sub SetControlFocus(ByVal tab As TabPage, ByVal ctl As Control, ByVal destinationID As String)
        ' The tab is switched before focusing, because a control on a tab page that is not shown
        ' cannot take focus; with a Nothing tab the current tab is kept.
        If (tab IsNot Nothing) Then
            Me.m_oSetupForm.SetupTabControl.SelectedTab = tab
        End If
        ctl.Focus()
        ' A text box gets its whole text selected so the user can type over it at once.
        If (TypeOf (ctl) Is TextBox) Then
            CType(ctl, TextBox).SelectionStart = 0
            CType(ctl, TextBox).SelectionLength = ctl.Text.Length
        End If

        ' Check if we must set the focus to a specified link row of the TAPLinks control.
        If (destinationID <> String.Empty) Then
            ' A non-empty destinationID is only valid with a TAPLinks control; any other control
            ' makes the CType below throw. In VB a Nothing destinationID compares equal to
            ' String.Empty, so it is skipped like an empty one.
            Debug.Assert(TypeOf (ctl) Is TAPControls.TAPLinks)
            Dim tapLinks As TAPControls.TAPLinks = CType(ctl, TAPControls.TAPLinks)
            tapLinks.SetLinkFocus(destinationID)
        End If
    End Sub
#End Region

    Public Sub SetTabFocus(ByVal tabPage As Constants.TabPageIndex)
        ' Each of the four named tab indexes maps to its own page; any other value selects the
        ' general tab.
        If tabPage = Constants.TabPageIndex.DestinationTab Then
            Me.m_oSetupForm.SetupTabControl.SelectedTab = Me.m_oSetupForm.destinationTab
        ElseIf tabPage = Constants.TabPageIndex.DocumentTab Then
            Me.m_oSetupForm.SetupTabControl.SelectedTab = Me.m_oSetupForm.documentTab
        ElseIf tabPage = Constants.TabPageIndex.StorageTab Then
            Me.m_oSetupForm.SetupTabControl.SelectedTab = Me.m_oSetupForm.tabStorageSettings
        ElseIf tabPage = Constants.TabPageIndex.ImageTab Then
            Me.m_oSetupForm.SetupTabControl.SelectedTab = Me.m_oSetupForm.imageTab
        Else
            Me.m_oSetupForm.SetupTabControl.SelectedTab = Me.m_oSetupForm.generalTab
        End If
    End Sub

    Public Sub UpdateFolderProperties()
        ' Passes straight through to the form, which does the folder property update itself.
        Me.m_oSetupForm.UpdateFolderProperties()
    End Sub

End Class
