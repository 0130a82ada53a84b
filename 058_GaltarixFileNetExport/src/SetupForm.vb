Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.FileNet.ConnectorInterface
Imports Galtarix.FileNet.Connector

''' <summary>
''' The setup form. BackendForm reads and writes its controls; the destination and image tabs
''' keep their logic in DestinationSetup and ImageSetup, and the form keeps the object store,
''' document class, document links and general options.
''' </summary>
Public Class SetupForm
    Inherits BaseForm

    ''' <summary>
    ''' The owning Setup supplies the logged-in Connector and the shared SetupData, and its
    ''' SaveSetupData is what OK and Apply call, so this form never writes the settings on its own.
    ''' </summary>
    Private m_oSetup As Setup
    ''' <summary>
    ''' Taken from BackendForm.GetInstance with this form and the setup data; every control value is
    ''' read and written through it, and Setup.ShowForm clears that instance in its Finally block.
    ''' </summary>
    Private m_oBackend As BackendForm
    ''' <summary>
    ''' The destination and image tabs share the connector and setup data; they load after, and save
    ''' after, the general and document settings.
    ''' </summary>
    Private m_oDestinationSetup As DestinationSetup
    Private m_oImageSetup As ImageSetup
    ' Set while settings are loaded, so that the combos' change events reload nothing twice.
    Private m_bLoading As Boolean

    ''' <summary>
    ''' Setup.ShowForm builds this form only after the login dialog returned OK, so setup.Connector
    ''' is already connected when the helpers below take it.
    ''' </summary>
    Public Sub New(ByVal setup As Setup)
        InitializeComponent()
        ' Mono binds the data-bound lists only once the form's BindingContext has been made.
        Me.BindingContext = New BindingContext()
        m_oSetup = setup
        m_oBackend = BackendForm.GetInstance(Me, setup.SetupData)
        m_oDestinationSetup = New DestinationSetup(setup.Connector, setup.SetupData)
        m_oImageSetup = New ImageSetup(setup.Connector, setup.SetupData)
    End Sub

#Region "Load, verify and save"

    ''' <summary>Fills the form with the defaults of a new setup.</summary>
    Public Sub InitData()
        ' Lists the connector's object stores. The defaults set below match the fallbacks
        ' LoadSavedData uses: duplicates are exported, the separator is ";", and the timeout is
        ' 90.
        m_oBackend.FillDataToStorage(m_oSetup.Connector.ObjectStoreCollection)
        m_oImageSetup.Init()
        m_oBackend.IsExportDuplicationDoc = True
        m_oBackend.MultiValueSeperator = ";"
        m_oBackend.ExecutionTimeout = 90
        ' Apply starts disabled; Setup.ShowForm may still enable it right after this when the
        ' action handler reports IndexDeleteDirty.
        btnApply.Enabled = False
    End Sub

    ''' <summary>Fills the form with the saved settings; False when the saved object store or document class is gone.</summary>
    Public Function LoadSavedData() As Boolean
        ' Returning False makes Setup.ShowForm fall back to InitData, so each early exit leaves
        ' the form ready for the defaults.
        Dim props As CustomPropertiesAdapter = m_oSetup.SetupData.CustomProperties
        Dim objectStore As String = CustomPropsUtil.ReadCustomProperty(props, "Object_Store")
        ' A setup that never saved an object store returns here before the connector is asked for
        ' anything.
        If objectStore = "" Then Return False
        ' The object store combo has to be filled before the saved name can be looked up in its
        ' items.
        m_oBackend.FillDataToStorage(m_oSetup.Connector.ObjectStoreCollection)
        ' A saved store the connector no longer offers is reported, and the caller then resets the
        ' form to defaults.
        If Not cboObjectStore.Items.Contains(objectStore) Then
            m_oBackend.ShowError(String.Format(My.Resources.ObjectStoreNotFound, objectStore))
            Return False
        End If
        m_oBackend.ObjectStoreName = objectStore
        ' The object store must be current on the connector before the document class id is set,
        ' because the class list comes from that store.
        SelectObjectStore()

        m_oBackend.DocumentClassId = CustomPropsUtil.ReadCustomProperty(props, "DOC_DOC_CLASS")
        ' When DOC_DOC_CLASS names a class that is not in the refreshed list, DocumentClass stays
        ' Nothing and loading stops here.
        If m_oBackend.DocumentClass Is Nothing Then Return False
        ' Rebuilds one empty row per property of the class. The saved links are then placed into
        ' those rows.
        LoadDocumentLinks()
        For Each link As ILink In m_oSetup.SetupData.Links
            ' Each link's Destination holds a serialized DocumentDestination. Anything else is
            ' skipped, and a link whose property no longer exists in the class finds no row and is
            ' dropped.
            Dim destination As DocumentDestination = TryCast(DestinationSerializer.Deserialize(link.Destination), DocumentDestination)
            If destination Is Nothing Then Continue For
            ' Rows are keyed by Destination.ID, which LoadDocumentLinks sets to the property's
            ' SymbolicName, the same value SaveData serializes.
            Dim row As TAPLinksRow = documentTAPLinks.Rows.FirstOrDefault(Function(r) r.Destination.ID = destination.SymbolicName)
            If row IsNot Nothing Then row.Source = New Source With {.SourceName = link.Source, .SourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT}
        Next

        ' The flags are stored with Boolean.ToString, so only the exact text "True" reads as set;
        ' a missing or different value reads as False.
        m_oBackend.IsExportDuplicationDoc = CustomPropsUtil.ReadCustomProperty(props, "DUPLICATE_DOC_OPTION") = "True"
        m_oBackend.IsExportFailureDuplicationDoc = CustomPropsUtil.ReadCustomProperty(props, "DUPLICATE_FAILURE_DOC_OPTION") = "True"
        m_oBackend.IsReplaceExistingDocument = CustomPropsUtil.ReadCustomProperty(props, "REP_DUPLICATE_DOC_OPTION") = "True"
        ' Unlike InitData, there is no ";" fallback here, so a missing value leaves the separator
        ' at whatever ReadCustomProperty returns.
        m_oBackend.MultiValueSeperator = CustomPropsUtil.ReadCustomProperty(props, "MULTI_VALUE_SEPARATOR")
        m_oBackend.IsUseCMISRepositoryDocumentId = CustomPropsUtil.ReadCustomProperty(props, "CP_USE_PEGADOCID") = "True"
        Dim timeout As Integer
        ' Any unparsable value falls back to 90, so "120" gives 120 while "" or "abc" gives 90.
        m_oBackend.ExecutionTimeout = If(Integer.TryParse(CustomPropsUtil.ReadCustomProperty(props, "CP_EXECTION_TIMEOUT"), timeout), timeout, 90)
        m_oBackend.WorkingFolder = m_oSetup.SetupData.ImageFilePath
        ' SkipFirstPage is stored as an integer; any nonzero value means checked, and SaveData
        ' writes 1 or 0.
        m_oBackend.IsSkipFirstPage = m_oSetup.SetupData.SkipFirstPage <> 0

        m_oDestinationSetup.LoadData()
        m_oImageSetup.LoadData()
        ' Apply opens enabled only when the destination tab had to change the saved settings while
        ' loading; the image tab's IsChanged is not consulted.
        btnApply.Enabled = m_oDestinationSetup.IsChanged
        Return True
    End Function

    ''' <summary>Checks every tab; shows the first fault and returns False.</summary>
    Public Function VerifyData() As Boolean
        ' Every check reports its fault by throwing. The first failure ends the checks, and it is
        ' logged and shown here.
        Try
            If m_oBackend.DocumentClass Is Nothing Then Throw New DocumentNameNotFoundException(My.Resources.DocumentClassMissing)
            For Each row As TAPLinksRow In documentTAPLinks.Rows
                ' A required property whose source is blank or only whitespace fails the check.
                If row.Destination.Required AndAlso String.IsNullOrEmpty(row.Source.Text.Trim) Then
                    ' The document tab is brought forward before throwing, so the user sees the
                    ' missing row when the error appears.
                    m_oBackend.SetTabFocus(Constants.TabPageIndex.DocumentTab)
                    Throw New RequiredAttributeMissingException(My.Resources.ExceptionRequiredAttributeNotSupplied, row.Destination.DisplayName, row.Destination.ID)
                End If
            Next
            ' The tab checks run only after the document class and links have passed, and they
            ' signal a fault by throwing.
            m_oDestinationSetup.VerifyData()
            m_oImageSetup.VerifyData()
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            m_oBackend.ShowError(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Setup.SaveSetupData calls this only after VerifyData passed and after it removed all links
    ''' and custom properties, so every write here adds to empty collections and DocumentClass is
    ''' not Nothing.
    ''' </summary>
    Public Sub SaveData()
        Dim setupData As IReleaseSetupDataNet = m_oSetup.SetupData
        Dim props As CustomPropertiesAdapter = setupData.CustomProperties
        CustomPropsUtil.WriteCustomProperty(props, "Object_Store", m_oBackend.ObjectStoreName)
        CustomPropsUtil.WriteCustomProperty(props, "DOC_DOC_CLASS", m_oBackend.DocumentClass.SymbolicName)
        ' The loop uses an index because each row's position becomes the link's Order.
        For i As Integer = 0 To documentTAPLinks.Rows.Count - 1
            Dim row As TAPLinksRow = documentTAPLinks.Rows(i)
            ' All rows come from LoadDocumentLinks, which fills them with FileNetDestination, so
            ' the cast holds.
            Dim destination As FileNetDestination = CType(row.Destination, FileNetDestination)
            ' Rows with an empty source leave no link. Order keeps the row index, so the orders
            ' can have gaps: with rows 0 and 2 filled, the orders are 0 and 2.
            If String.IsNullOrEmpty(row.Source.Text) Then Continue For
            Dim documentDestination As New DocumentDestination With {.SymbolicName = destination.SymbolicName, .Name = destination.DisplayName, .Order = i, .IsSearchable = destination.IsSearchable}
            ' The source is saved as a text constant, the same type LoadSavedData gives when it
            ' restores the row.
            setupData.Links.Add(row.Source.Text, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(documentDestination))
        Next
        ' ToString writes "True" or "False", the exact text LoadSavedData compares against.
        CustomPropsUtil.WriteCustomProperty(props, "DUPLICATE_DOC_OPTION", m_oBackend.IsExportDuplicationDoc.ToString())
        CustomPropsUtil.WriteCustomProperty(props, "DUPLICATE_FAILURE_DOC_OPTION", m_oBackend.IsExportFailureDuplicationDoc.ToString())
        CustomPropsUtil.WriteCustomProperty(props, "REP_DUPLICATE_DOC_OPTION", m_oBackend.IsReplaceExistingDocument.ToString())
        CustomPropsUtil.WriteCustomProperty(props, "MULTI_VALUE_SEPARATOR", m_oBackend.MultiValueSeperator)
        CustomPropsUtil.WriteCustomProperty(props, "CP_USE_PEGADOCID", m_oBackend.IsUseCMISRepositoryDocumentId.ToString())
        CustomPropsUtil.WriteCustomProperty(props, "CP_EXECTION_TIMEOUT", m_oBackend.ExecutionTimeout.ToString())
        setupData.ImageFilePath = m_oBackend.WorkingFolder
        setupData.SkipFirstPage = If(m_oBackend.IsSkipFirstPage, 1, 0)
        ' The tabs write last into the same setup data; Setup.SaveSetupData then adds the script
        ' version and calls Apply.
        m_oDestinationSetup.Save()
        m_oImageSetup.Save()
    End Sub

#End Region

#Region "Object store and document class"

    ' Opens the chosen object store and lists its document and folder classes.
    Private Sub SelectObjectStore()
        ' The previous flag is kept, so a caller that was already loading still finds it set when
        ' this returns.
        Dim wasLoading As Boolean = m_bLoading
        ' While the flag is set, the combo handlers return at once, so refilling the class lists
        ' triggers no second reload.
        m_bLoading = True
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The current store must be set before GetObjectClasses, which lists that store's
            ' classes.
            m_oSetup.Connector.SetCurrentObjectStore(m_oBackend.ObjectStoreName)
            m_oBackend.UpdateDocumentClassSource(m_oSetup.Connector.GetObjectClasses(IBackendObjectClass.ObjectClassType.DocumentClass))
            m_oDestinationSetup.UpdateFolderClasses()
            ' Clears the folder attribute editor so it keeps no definition from before the store
            ' changed.
            m_oDestinationSetup.FolderAttributesController.FolderDefinitionData = Nothing
        Finally
            Cursor.Current = Cursors.Default
            ' The flag is restored in Finally, so a connector failure does not leave the combo
            ' handlers switched off.
            m_bLoading = wasLoading
        End Try
        ' The grid is rebuilt here only outside a load. When LoadSavedData calls this, the flag
        ' was False, so the rows are built here and again once the saved class is set.
        If Not m_bLoading Then LoadDocumentLinks()
    End Sub

    ' One link row per property of the chosen document class.
    Private Sub LoadDocumentLinks()
        ' The old rows are cleared first, so with no class chosen the grid stays empty.
        m_oBackend.RemoveAllDocumentTapLink()
        Dim documentClass As BackendObjectClass = m_oBackend.DocumentClass
        If documentClass Is Nothing Then Return
        ' ID and SymbolicName both take the property's SymbolicName, the key that LoadSavedData
        ' and SaveData depend on.
        For Each propertyClass As IBackendPropertyClass In documentClass.PropertyClasses
            m_oBackend.AddEmptyDocumentLinkRow(New FileNetDestination With {.ID = propertyClass.SymbolicName, .SymbolicName = propertyClass.SymbolicName,
                .DisplayName = propertyClass.DisplayName, .Type = propertyClass.DataType, .Required = propertyClass.Required,
                .HasMultiValues = propertyClass.HasMultiValues, .IsSearchable = propertyClass.IsSearchable})
        Next
    End Sub

    Private Sub cboObjectStore_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboObjectStore.SelectedIndexChanged
        ' The m_oSetup check covers events raised while InitializeComponent runs, before the
        ' constructor has set the field.
        If m_bLoading OrElse m_oSetup Is Nothing Then Return
        ' Connector errors are logged and shown rather than thrown, and the combo keeps the new
        ' selection.
        Try
            SelectObjectStore()
            EnableAppyButton()
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            m_oBackend.ShowError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice. Changing the class rebuilds the rows,
    ''' which discards every document link already entered.
    ''' </summary>
    Private Sub cboDocumentClass_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboDocumentClass.SelectionChangeCommitted
        If m_bLoading OrElse m_oSetup Is Nothing Then Return
        LoadDocumentLinks()
        EnableAppyButton()
    End Sub

#End Region

#Region "Destination"

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using browseForm As New BrowseFoldersForm()
            ' An empty result leaves the destination and Apply as they were. Backslashes become "
            ' > ", so "Root\Sub" is shown as "Root > Sub".
            Dim folder As String = browseForm.ShowForm(m_oSetup.Connector, m_oBackend.ObjectStoreName)
            If folder <> "" Then
                m_oBackend.RootDestination = folder.Replace("\", " > ")
                EnableAppyButton()
            End If
        End Using
    End Sub

    Private Sub folderTreeView_AddFolderClicked() Handles folderTreeView.AddFolderClicked
        ' Saves the edits of the selected folder into its definition before a new node takes the
        ' selection.
        UpdateFolderProperties()
        m_oDestinationSetup.AddNodeToFolderDefinition()
        cboFolderClass.Enabled = True
        EnableAppyButton()
    End Sub

    Private Sub folderTreeView_DeleteFolderClicked() Handles folderTreeView.DeleteFolderClicked, folderTreeView.SubfolderDeleteKeyPressed
        ' Both the button and the Delete key land here; with no folder selected, nothing happens.
        If m_oBackend.SelectedFolder Is Nothing Then Return
        m_oDestinationSetup.DeleteFolder()
    End Sub

    Private Sub folderTreeView_SubfolderNodeSelected(ByVal node As TreeNode) Handles folderTreeView.SubfolderNodeSelected
        ' Each folder node carries its FolderDefinitionData in Tag, and the attribute editor is
        ' pointed at that same object.
        m_oDestinationSetup.FolderAttributesController.FolderDefinitionData = CType(node.Tag, FolderDefinitionData)
        cboFolderClass.Enabled = True
    End Sub

    Private Sub cboFolderClass_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboFolderClass.SelectionChangeCommitted
        Dim node As TreeNode = m_oBackend.SelectedFolder
        Dim folderClass As BackendObjectClass = TryCast(cboFolderClass.SelectedItem, BackendObjectClass)
        If node Is Nothing OrElse folderClass Is Nothing Then Return
        ' The new definition holds one empty value per property of the chosen class, so switching
        ' a folder's class discards the values already entered for it.
        Dim data As New FolderDefinitionData(folderClass, folderClass.PropertyClasses.Select(Function(p) String.Empty).ToList())
        node.Tag = data
        m_oDestinationSetup.FolderAttributesController.FolderDefinitionData = data
        EnableAppyButton()
    End Sub

    Private Sub folderAttributes_RowTextChanged(ByVal row As TAPLinksRow) Handles folderAttributes.RowTextChanged
        UpdateFolderProperties()
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Copies the folder attribute links into the selected folder's definition; the first one is
    ''' the folder's name in the tree.
    ''' </summary>
    Public Sub UpdateFolderProperties()
        Dim node As TreeNode = m_oBackend.SelectedFolder
        If node Is Nothing Then Return
        Dim data As FolderDefinitionData = CType(node.Tag, FolderDefinitionData)
        ' The copy is made only when the editor shows this node's own definition; otherwise the
        ' rows belong to another folder.
        If data Is Nothing OrElse data IsNot m_oDestinationSetup.FolderAttributesController.FolderDefinitionData Then Return
        ' Copies only as many values as both sides have: 5 rows against 3 links copies 3.
        For i As Integer = 0 To Math.Min(folderAttributes.Rows.Count, data.Links.Count) - 1
            data.Links(i) = folderAttributes.Rows(i).Source.Text
        Next
        ' The first attribute value names the node; a first value of "Invoices" shows the folder
        ' as "Invoices".
        If data.Links.Count > 0 Then node.Text = data.Links(0)
    End Sub

    Private Sub checkBoxUnfileDocuments_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles checkBoxUnfileDocuments.CheckedChanged
        ' Unfiled documents have no folder to replace a document in.
        m_oBackend.EnableReplaceExistingDocument = Not checkBoxUnfileDocuments.Checked
        ' Replace cannot stay chosen for unfiled documents, so the choice moves to releasing the
        ' duplicate.
        If checkBoxUnfileDocuments.Checked AndAlso optReplaceDupDoc.Checked Then optReleaseDupDoc.Checked = True
        EnableAppyButton()
    End Sub

#End Region

#Region "Buttons"

    ''' <summary>
    ''' Any edit turns Apply on; only a successful save through Apply turns it off again.
    ''' </summary>
    Public Sub EnableAppyButton()
        btnApply.Enabled = True
    End Sub

    Private Sub Option_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles optReleaseDupDoc.CheckedChanged, optFailDupDoc.CheckedChanged,
        optReplaceDupDoc.CheckedChanged, chkOCR.CheckedChanged, imageTypeCombobox.SelectionChangeCommitted, txtMultiValueSeperator.TextChanged,
        txtExecutionTimeout.ValueChanged, cboUseCMISRepositoryDocumentId.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub documentTAPLinks_RowTextChanged(ByVal row As TAPLinksRow) Handles documentTAPLinks.RowTextChanged
        EnableAppyButton()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' A failed verify has already shown its error, and the dialog stays open for correction.
        If m_oSetup.SaveSetupData() Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        ' Apply saves without closing the form; the button stays enabled when the save fails.
        If m_oSetup.SaveSetupData() Then btnApply.Enabled = False
    End Sub

#End Region

End Class
