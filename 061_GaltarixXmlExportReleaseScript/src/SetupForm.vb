' Implements the settings dialog for an XML export setup: its controls edit the sections of a
' shared Setup object (storage, document and image settings), and nearly every change handler
' routes through EnableAppyButton, which marks the Setup dirty and enables Apply. Apply saves at
' once and clears the dirty flag. Closing through OK saves any pending changes, and any other
' close asks the user whether to save. Output folders are held as StorageFolderItem objects in
' each folder text box's Tag, seeded from the default storage folder's Tag and edited through
' CustomFolderForm. The XSLT, schema, image, OCR and encoding controls enable or disable dependent
' panels as options are toggled.
Imports System.Windows.Forms
Imports Galtarix.ReleaseLib
Imports Galtarix.Xml.Export.Utility
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.TAPCommon.TAPControls


''' <summary>
''' Dialog whose unsaved state lives in the Setup object rather than in the form, so Apply, OK and
''' close all consult Setup.IsDirty.
''' </summary>
Public Class SetupForm
    Inherits BaseForm

    ''' <summary>
    ''' Handed unchanged to every CustomFolderForm this dialog opens.
    ''' </summary>
    Private oSetupData As IReleaseSetupData
    ''' <summary>
    ''' Shared setup model; its IsDirty flag drives the Apply button and its SaveSetupData is called
    ''' by Apply and on close.
    ''' </summary>
    Private m_oSetup As Setup
    ''' <summary>
    ''' Set by the OK button and read in FormClosing to choose between a silent save and the save
    ''' prompt; reset to False when that save fails, so the next close attempt goes through the
    ''' prompt instead.
    ''' </summary>
    Private m_bIsOKbuttonClicked As Boolean
    ''' <summary>
    ''' Owner-application flags, set in the constructor from Setup.OwnerApplication; at most one of
    ''' the two becomes True.
    ''' </summary>
    Private _IsGaltarixExpress As Boolean
    Private _IsKTA As Boolean
    ''' <summary>
    ''' Guard for the re-entrant CheckedChanged call raised when the XSLT check box is checked again
    ''' in code after the user declines to discard imported XSLT.
    ''' </summary>
    Private bReCheck As Boolean = False

    ''' <summary>
    ''' Caches both arguments and sets the owner flags before InitializeComponent, so they are
    ''' already in place while the controls are built.
    ''' </summary>
    Public Sub New(ByVal oData As IReleaseSetupData, ByVal oSetup As Setup)

        ' Cache for later use
        m_oSetup = oSetup
        oSetupData = oData

        If oSetup.OwnerApplication = Setup.GaltarixApplication.GaltarixExpress Then
            IsGaltarixExpress = True
        ElseIf oSetup.OwnerApplication = Setup.GaltarixApplication.GaltarixTotalAgility Then
            'VCD 14328
            IsKTA = True
        End If

        InitializeComponent()

        ' When the setup reports IsIndexDeleteDirty, the dialog opens on the Document Settings tab
        ' instead of the first tab; IndexOf gives that tab's position for SelectTab.
        If oSetup.IsIndexDeleteDirty = True Then
            Dim i As Integer
            i = Me.SetupTabControl.TabPages.IndexOf(Me.tabDocumentSettings)
            Me.SetupTabControl.SelectTab(i)
        End If
    End Sub

    ''' <summary>
    ''' Edits the default output folder. When the text box Tag holds a StorageFolderItem it is
    ''' passed to CustomFolderForm as is; if the cast throws, a new item is built from the text box
    ''' text with an empty path and a backslash argument; if Tag is Nothing, Nothing is passed. Only
    ''' an OK result replaces the text and Tag and marks the setup dirty; cancelling leaves both
    ''' untouched.
    ''' </summary>
    Private Sub btnCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustom.Click
        'Open custom output folder form
        Dim strPath As String = String.Empty
        'VCD-14790
        Dim storageFolderItem As StorageFolderItem = Nothing
        If Not txtDefaultStorageFolder.Tag Is Nothing Then
            'get custom output folder path
            'VCD-11129
            Try
                storageFolderItem = CType(txtDefaultStorageFolder.Tag, StorageFolderItem)
            Catch
                storageFolderItem = New StorageFolderItem(txtDefaultStorageFolder.Text, strPath, "\")
            End Try
            strPath = txtDefaultStorageFolder.Tag.ToString

        End If

        ' The dialog is titled with this tab's text, and Using disposes it whether or not the user
        ' confirms.
        Using objCustomFolderFrm As New CustomFolderForm(oSetupData, storageFolderItem, Me.tabDefaultStorageSettings.Text)
            If objCustomFolderFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'set final path retun from custom folder form
                Me.txtDefaultStorageFolder.Text = objCustomFolderFrm.Path
                txtDefaultStorageFolder.Tag = objCustomFolderFrm.StorageFolderItem
                EnableAppyButton()
            End If
        End Using
    End Sub

    Public Property IsGaltarixExpress() As Boolean
        Get
            Return _IsGaltarixExpress
        End Get
        Set(ByVal value As Boolean)
            _IsGaltarixExpress = value
        End Set
    End Property

    Public Property IsKTA() As Boolean
        Get
            Return _IsKTA
        End Get
        Set(ByVal value As Boolean)
            _IsKTA = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards every key unchanged to the base form, giving a single place to intercept command
    ''' keys.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Function IsTabFocused(ByVal oTab As TabPage) As Boolean
        If (SetupTabControl.SelectedTab Is oTab) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub lksDocumentAttribute_RowLeave(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksDocumentAttribute.RowLeave

    End Sub

    ''' <summary>
    ''' Only records the click; saving happens in SetupForm_FormClosing, which reads this flag.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_bIsOKbuttonClicked = True
    End Sub

    ''' <summary>
    ''' Clears the dirty flag and disables Apply only when SaveSetupData returns True; on failure
    ''' the setup stays dirty, so Apply remains available for a retry.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        If (True = m_oSetup.SaveSetupData()) Then
            'Mark clean
            m_oSetup.IsDirty = False
            SetApplyButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Apply is enabled exactly when the setup is dirty, so every change to IsDirty should be
    ''' followed by this call.
    ''' </summary>
    Private Sub SetApplyButtonState()
        btnApply.Enabled = m_oSetup.IsDirty
    End Sub

    ''' <summary>
    ''' Shared by the three file-name radio buttons; it runs for the button being unchecked as well
    ''' as the one being checked, so it usually runs twice per change. The leading-zero option
    ''' applies only to decimal names, and the custom name builder reloads its data each time custom
    ''' naming is selected, before it is enabled.
    ''' </summary>
    Private Sub rbnStandardFileName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnStandardFileName.CheckedChanged, rbnDecimalFileName.CheckedChanged, rbnCustomFileName.CheckedChanged
        ckbLeadingZeroDecimal.Enabled = rbnDecimalFileName.Checked
        If (rbnCustomFileName.Checked = True) Then
            kvbCustomFileName.LoadData()
        End If

        kvbCustomFileName.Enabled = rbnCustomFileName.Checked
        EnableAppyButton()
    End Sub

    Private Sub kvbCustomFileName_KCValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kvbCustomFileName.KCValueChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Retry count and wait time can be edited only while UNC retry is on; their values are kept
    ''' when it is turned off.
    ''' </summary>
    Private Sub ckbEnabeUNCRetry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbEnabeUNCRetry.CheckedChanged
        Me.numRetryNumber.Enabled = ckbEnabeUNCRetry.Checked
        Me.numWaitTime.Enabled = ckbEnabeUNCRetry.Checked
        EnableAppyButton()
    End Sub

    Private Sub numRetryNumber_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRetryNumber.ValueChanged
        EnableAppyButton()
    End Sub

    Private Sub numWaitTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWaitTime.ValueChanged
        EnableAppyButton()
    End Sub
    ''' <summary>
    ''' Selecting custom XML storage seeds Tag with a clone of the default folder item, so later
    ''' edits here do not alter the default folder's object; the default folder Tag must already be
    ''' set or Clone throws. Unselecting clears only the text, so the Tag keeps its last item.
    ''' </summary>
    Private Sub rbnCustomStorageXML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCustomStorageXML.CheckedChanged
        btnCustomBrowseXML.Enabled = rbnCustomStorageXML.Checked
        txtXMLOutput.Enabled = rbnCustomStorageXML.Checked
        If (txtXMLOutput.Enabled = True) Then
            txtXMLOutput.Tag = txtDefaultStorageFolder.Tag.Clone()
            Dim storageFolderItem As StorageFolderItem = CType(txtXMLOutput.Tag, StorageFolderItem)
            txtXMLOutput.Text = storageFolderItem.FolderPath
        Else
            txtXMLOutput.Text = String.Empty
        End If
        Me.EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Same seeding and clearing pattern as the XML output option, applied to the image output
    ''' folder.
    ''' </summary>
    Private Sub rbnCustomStorageImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCustomStorageImage.CheckedChanged
        btnCustomBrowseImage.Enabled = rbnCustomStorageImage.Checked
        txtImageOutput.Enabled = rbnCustomStorageImage.Checked
        If (txtImageOutput.Enabled = True) Then
            txtImageOutput.Tag = txtDefaultStorageFolder.Tag.Clone()
            Dim storageFolderItem As StorageFolderItem = CType(txtImageOutput.Tag, StorageFolderItem)
            txtImageOutput.Text = storageFolderItem.FolderPath
        Else
            txtImageOutput.Text = String.Empty
        End If
        Me.EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Same seeding and clearing pattern as the XML output option, applied to the OCR output
    ''' folder.
    ''' </summary>
    Private Sub rbnCustomStorageOCR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCustomStorageOCR.CheckedChanged
        btnCustomBrowseOCR.Enabled = rbnCustomStorageOCR.Checked
        txtOCROutput.Enabled = rbnCustomStorageOCR.Checked
        If (txtOCROutput.Enabled = True) Then
            txtOCROutput.Tag = txtDefaultStorageFolder.Tag.Clone()
            Dim storageFolderItem As StorageFolderItem = CType(txtOCROutput.Tag, StorageFolderItem)
            txtOCROutput.Text = storageFolderItem.FolderPath
        Else
            txtOCROutput.Text = String.Empty
        End If
        Me.EnableAppyButton()
    End Sub

    ''' <summary>
    ''' The OCR folder controls are usable only while OCR output is turned on.
    ''' </summary>
    Private Sub ckbOCROutput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbOCROutput.CheckedChanged
        pnlOcrOutput.Enabled = ckbOCROutput.Checked

        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Decides whether the form may close. After OK, a dirty setup is saved, and a failed save
    ''' cancels the close and clears the OK flag. Any other close on a dirty setup asks
    ''' Yes/No/Cancel: Yes saves and cancels the close if the save fails, No closes without saving,
    ''' and Cancel keeps the form open. A clean setup always closes.
    ''' </summary>
    Private Sub SetupForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (True = m_bIsOKbuttonClicked) Then
            If True = m_oSetup.IsDirty Then
                If False = m_oSetup.SaveSetupData() Then
                    m_bIsOKbuttonClicked = False
                    e.Cancel = True
                End If
            End If

        Else
            If True = m_oSetup.IsDirty() Then
                Dim userResponse As DialogResult
                ' Example: the user edits a field and clicks the window's close box. IsDirty is
                ' True and OK was not clicked, so this prompt appears. Choosing No lets the form
                ' close and the edit is discarded.
                userResponse = MessageBox.Show(My.Resources.CancelSave, My.Resources.ConnectorName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                If DialogResult.Yes = userResponse Then
                    If (False = m_oSetup.SaveSetupData()) Then
                        e.Cancel = True
                    End If
                ElseIf DialogResult.Cancel = userResponse Then
                    e.Cancel = True
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Marks the setup dirty on any change event, even one that puts a value back, so Apply stays
    ''' on until a save succeeds.
    ''' </summary>
    Public Sub EnableAppyButton()
        m_oSetup.IsDirty = True
        SetApplyButtonState()
    End Sub

    ''' <summary>
    ''' Clears the dirty flag and refreshes Apply without saving anything.
    ''' </summary>
    Sub DisableAppyButton()
        m_oSetup.IsDirty = False
        SetApplyButtonState()
    End Sub

    ''' <summary>
    ''' Edits the custom XML folder. An empty Tag is first pointed at the default folder's item
    ''' itself (not a clone), and a Tag that cannot be cast is replaced by an item built from the
    ''' text box text. An OK result replaces the text and Tag and marks the setup dirty.
    ''' </summary>
    Private Sub btnCustomBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomBrowseXML.Click
        'Open custom storage folder form
        Dim storageFolderItem As StorageFolderItem = Nothing
        If txtXMLOutput.Tag Is Nothing Then
            txtXMLOutput.Tag = txtDefaultStorageFolder.Tag
        End If
        'VCD-11129
        Try
            storageFolderItem = CType(txtXMLOutput.Tag, StorageFolderItem)
        Catch
            storageFolderItem = New StorageFolderItem(txtXMLOutput.Text, String.Empty, "\")
        End Try

        Using objCustomFolderFrm As New CustomFolderForm(oSetupData, storageFolderItem, Me.tabStorageSetting.Text)
            If objCustomFolderFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtXMLOutput.Text = objCustomFolderFrm.Path
                txtXMLOutput.Tag = objCustomFolderFrm.StorageFolderItem
                EnableAppyButton()
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Same flow as the XML browse button; the dialog title comes from the ImageStorage resource.
    ''' </summary>
    Private Sub btnCustomBrowseImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomBrowseImage.Click
        'Open custom storage folder form
        Dim storageFolderItem As StorageFolderItem = Nothing
        If txtImageOutput.Tag Is Nothing Then
            txtImageOutput.Tag = txtDefaultStorageFolder.Tag
        End If
        'VCD-11129
        Try
            storageFolderItem = CType(txtImageOutput.Tag, StorageFolderItem)
        Catch
            storageFolderItem = New StorageFolderItem(txtImageOutput.Text, String.Empty, "\")
        End Try

        Using objCustomFolderFrm As New CustomFolderForm(oSetupData, storageFolderItem, My.Resources.ImageStorage)
            If objCustomFolderFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtImageOutput.Text = objCustomFolderFrm.Path
                txtImageOutput.Tag = objCustomFolderFrm.StorageFolderItem
                EnableAppyButton()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same flow as the XML browse button; the dialog title comes from the OcrStorage resource.
    ''' </summary>
    Private Sub btnCustomBrowseOCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomBrowseOCR.Click
        'Open custom storage folder form
        Dim storageFolderItem As StorageFolderItem = Nothing
        If txtOCROutput.Tag Is Nothing Then
            txtOCROutput.Tag = txtDefaultStorageFolder.Tag
        End If
        'VCD-11129
        Try
            storageFolderItem = CType(txtOCROutput.Tag, StorageFolderItem)
        Catch
            storageFolderItem = New StorageFolderItem(txtOCROutput.Text, String.Empty, "\")
        End Try


        Using objCustomFolderFrm As New CustomFolderForm(oSetupData, storageFolderItem, My.Resources.OcrStorage)
            If objCustomFolderFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtOCROutput.Text = objCustomFolderFrm.Path
                txtOCROutput.Tag = objCustomFolderFrm.StorageFolderItem
                EnableAppyButton()
            End If
        End Using
    End Sub

    Private Sub lksCustomXMLAttribute_RowTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow)
        EnableAppyButton()
    End Sub

    Private Sub cbxPrimaryImageType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPrimaryImageType.SelectedIndexChanged

    End Sub

    Private Sub cbxSecondaryImageType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSecondaryImageType.SelectedIndexChanged

    End Sub

    Private Sub txtWorkingFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWorkingFolder.TextChanged
        EnableAppyButton()
    End Sub

    Private Sub ckbSkipFirstPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbSkipFirstPage.CheckedChanged
        EnableAppyButton()
    End Sub

    'User has made a character entry change in Custom Prefix or Custom URI
    Private Sub txtCustomPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableAppyButton()
    End Sub

    'User has made a character entry change in Custom Prefix or Custom URI
    Private Sub txtCustomUri_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Any text edit in a document attribute row counts as a pending change.
    ''' </summary>
    Private Sub lksDocumentAttribute_RowTextChanged(ByVal row As Galtarix.TAPCommon.TAPControls.TAPLinksRow) Handles lksDocumentAttribute.RowTextChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Adds a row through DocumentSetup; since at least one row now exists, both delete buttons are
    ''' enabled.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        EnableAppyButton()
        m_oSetup.DocumentSetup.AddRow()
        btnDeleteAll.Enabled = True
        btnDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes only while a row is selected, then disables both delete buttons once the grid is
    ''' empty, so they are never enabled over an empty grid after a delete.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If (Not (lksDocumentAttribute.SelectedRow Is Nothing)) Then
            m_oSetup.DocumentSetup.DeleteRow(lksDocumentAttribute.SelectedRow)
            EnableAppyButton()
            If (lksDocumentAttribute.Rows.Count = 0) Then
                btnDeleteAll.Enabled = False
                btnDelete.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Delete-all likewise does nothing unless a row is selected, then disables both delete buttons
    ''' when no rows remain.
    ''' </summary>
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        If (Not (lksDocumentAttribute.SelectedRow Is Nothing)) Then
            m_oSetup.DocumentSetup.DeleteAllRow()
            EnableAppyButton()
            If (lksDocumentAttribute.Rows.Count = 0) Then
                btnDeleteAll.Enabled = False
                btnDelete.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' XSLT toggle. Unchecking with imported XSLT present asks before discarding it. Yes clears the
    ''' data and disables export. No sets bReCheck and checks the box again, which re-enters this
    ''' handler with Checked True: the wrapper schema panel is disabled, bReCheck is reset, and
    ''' panel updates and dirty marking are skipped; the outer call then returns. The net result is
    ''' no change. The wrapper schema panel is enabled only while XSLT is off.
    ''' </summary>
    Private Sub ckbAllowXslt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbAllowXslt.CheckedChanged
        If Not ckbAllowXslt.Checked Then
            If Not String.IsNullOrEmpty(m_oSetup.StorageSetup.XsltData) Then
                If Windows.Forms.DialogResult.Yes = System.Windows.Forms.MessageBox.Show(My.Resources.ConfirmDeleteImportedXslt, My.Resources.ConnectorName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) Then
                    m_oSetup.StorageSetup.XsltData = String.Empty
                    btnExportXslt.Enabled = False
                Else
                    bReCheck = True
                    ckbAllowXslt.Checked = True
                    Return
                End If
            End If
            pnlWrapperSchema.Enabled = True
        Else
            pnlWrapperSchema.Enabled = False
        End If
        ' Skipped only on the re-entrant pass, so declining the discard neither changes the panels
        ' nor marks the setup dirty.
        If (bReCheck = False) Then
            pnlTransformButton.Enabled = ckbAllowXslt.Checked
            pnlCustomExtension.Enabled = ckbAllowXslt.Checked
            ckbSupportEmbeddedScript.Enabled = ckbAllowXslt.Checked
            EnableAppyButton()
        Else
            bReCheck = False
        End If
    End Sub

    ''' <summary>
    ''' Schema output controls follow the XSD check box; the browse button and text box also require
    ''' the custom schema storage option, and both are forced off when XSD output is off.
    ''' </summary>
    Private Sub ckbGaltarixXsd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbGaltarixXsd.CheckedChanged

        pnlSchema.Enabled = ckbGaltarixXsd.Checked
        pnlSchemaOutput.Enabled = ckbGaltarixXsd.Checked
        If ckbGaltarixXsd.Checked Then
            btnCustomBrowseSchema.Enabled = rbnCustomStorageSchema.Checked
            txtSchemaOutput.Enabled = rbnCustomStorageSchema.Checked
        Else
            btnCustomBrowseSchema.Enabled = False
            txtSchemaOutput.Enabled = False
        End If

        EnableAppyButton()

    End Sub

    ''' <summary>
    ''' Same seeding and clearing pattern as the XML output option, applied to the schema output
    ''' folder.
    ''' </summary>
    Private Sub rbnCustomStorageSchema_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCustomStorageSchema.CheckedChanged

        btnCustomBrowseSchema.Enabled = rbnCustomStorageSchema.Checked
        txtSchemaOutput.Enabled = rbnCustomStorageSchema.Checked
        If (txtSchemaOutput.Enabled = True) Then
            txtSchemaOutput.Tag = txtDefaultStorageFolder.Tag.Clone()
            Dim storageFolderItem As StorageFolderItem = CType(txtSchemaOutput.Tag, StorageFolderItem)
            txtSchemaOutput.Text = storageFolderItem.FolderPath
        Else
            txtSchemaOutput.Text = String.Empty
        End If
        EnableAppyButton()
    End Sub

    Private Sub txtConnectorName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConnectorName.TextChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Same flow as the XML browse button; the dialog title comes from the SchemaStorage resource.
    ''' </summary>
    Private Sub btnCustomBrowseSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomBrowseSchema.Click
        'Open custom storage folder form
        Dim storageFolderItem As StorageFolderItem = Nothing
        If txtSchemaOutput.Tag Is Nothing Then
            txtSchemaOutput.Tag = txtDefaultStorageFolder.Tag
        End If
        'VCD-11129
        Try
            storageFolderItem = CType(txtSchemaOutput.Tag, StorageFolderItem)
        Catch
            storageFolderItem = New StorageFolderItem(txtSchemaOutput.Text, String.Empty, "\")
        End Try

        Using objCustomFolderFrm As New CustomFolderForm(oSetupData, storageFolderItem, My.Resources.SchemaStorage)
            If objCustomFolderFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtSchemaOutput.Text = objCustomFolderFrm.Path
                txtSchemaOutput.Tag = objCustomFolderFrm.StorageFolderItem
                EnableAppyButton()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shared by the three duplicate-handling radio buttons; any change marks the setup dirty.
    ''' </summary>
    Private Sub rbnReplaceDuplicate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnReplaceDuplicate.CheckedChanged, rbnRenameDuplicate.CheckedChanged, rbnErrorDuplicate.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub ckbLeadingZeroDecimal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbLeadingZeroDecimal.CheckedChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' The chosen file is read once to check it with Connector.IsValidatedXSLT and read again to
    ''' store it in StorageSetup.XsltData. Invalid content shows a message and leaves the stored
    ''' XSLT and the export button unchanged. A cancelled dialog does nothing.
    ''' </summary>
    Private Sub btnImportXslt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportXslt.Click
        Dim dialog As New Windows.Forms.OpenFileDialog()
        dialog.Filter = "xslt files (*.xslt)|*.xslt"
        dialog.RestoreDirectory = True

        Dim directoryUtility As New DirectoryUtil()
        Dim fileUtility As New FileUtil()

        If (dialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            If Connector.IsValidatedXSLT(fileUtility.ReadAllText(dialog.FileName)) Then
                m_oSetup.StorageSetup.XsltData = fileUtility.ReadAllText(dialog.FileName)
                btnExportXslt.Enabled = True
                EnableAppyButton()
            Else
                MessageBox.Show(My.Resources.Invalid_XSLT_Content)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the stored XSLT text to the chosen file and also marks the setup dirty.
    ''' </summary>
    Private Sub btnExportXslt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportXslt.Click
        Dim dialog As New Windows.Forms.SaveFileDialog()
        dialog.Filter = "xslt files (*.xslt)|*.xslt"
        dialog.RestoreDirectory = True

        Dim fileUtility As New FileUtil()

        If (dialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            fileUtility.WriteAllText(dialog.FileName, m_oSetup.StorageSetup.XsltData)
            EnableAppyButton()
        End If
    End Sub

    ''' <summary>
    ''' The custom extension text can be edited only while its check box is on.
    ''' </summary>
    Private Sub ckbCustomExtension_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbCustomExtension.CheckedChanged
        EnableAppyButton()
        txtCustomExtension.Enabled = ckbCustomExtension.Checked
    End Sub

    Private Sub txtCustomExtension_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCustomExtension.TextChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Handles F1 by showing help for the current tab; setting Handled stops further help
    ''' processing of the event.
    ''' </summary>
    Private Sub SetupForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ShowHelp()
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' The image output panel and both image type groups follow the image output check box
    ''' together.
    ''' </summary>
    Private Sub ckbImageOutput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbImageOutput.CheckedChanged
        pnlImageOutput.Enabled = ckbImageOutput.Checked
        gbxPrimaryImage.Enabled = ckbImageOutput.Checked
        gbxSecondaryImage.Enabled = ckbImageOutput.Checked

        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Moves focus into the attribute grid when the Document Settings tab is selected, so row
    ''' editing can start from the keyboard.
    ''' </summary>
    Private Sub SetupTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupTabControl.SelectedIndexChanged
        If (SetupTabControl.SelectedTab Is tabDocumentSettings) Then
            lksDocumentAttribute.Focus()
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        ShowHelp()
    End Sub

    ''' <summary>
    ''' Maps the selected tab index to a help page: 0 default storage, 1 storage settings, 2
    ''' document settings, 3 image settings, 4 general settings. Any other index uses
    ''' GetDefaultHelpId. Reordering the tabs changes which page each index opens.
    ''' </summary>
    Protected Friend Overrides Function GetHelpId() As String
        Dim helpFile As String

        If SetupTabControl.SelectedIndex = 0 Then
            helpFile = "c_defaultstoragetab.html"
        ElseIf SetupTabControl.SelectedIndex = 1 Then
            helpFile = "c_storagesettingstab.html"
        ElseIf SetupTabControl.SelectedIndex = 2 Then
            helpFile = "c_documentsettingstab.html"
        ElseIf SetupTabControl.SelectedIndex = 3 Then
            helpFile = "c_imagesettingstab.html"
        ElseIf SetupTabControl.SelectedIndex = 4 Then
            helpFile = "c_generalsettingstab.html"
        Else
            helpFile = GetDefaultHelpId()
        End If

        Return helpFile
    End Function

    Private Sub rbUTF8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Marks the setup dirty only when the committed index differs from EncodingPreviousIndex.
    ''' Indexes 0 and 1 allow a BOM: moving to either from another last index enables and checks
    ''' BOM. Every other index disables and unchecks it. The last index is then recorded. Example:
    ''' last index 3, user picks 1, so BOM is enabled and checked; picking 1 again leaves BOM as the
    ''' user set it. Changing ckbBOM.Checked also raises its own handler, which marks the setup
    ''' dirty.
    ''' </summary>
    Private Sub cbxXMLDeclaration_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxXMLDeclaration.SelectionChangeCommitted
        If (m_oSetup.StorageSetup.EncodingPreviousIndex <> cbxXMLDeclaration.SelectedIndex) Then
            EnableAppyButton()
        End If
        If (cbxXMLDeclaration.SelectedIndex = 0 Or cbxXMLDeclaration.SelectedIndex = 1) And (cbxXMLDeclaration.SelectedIndex <> m_oSetup.StorageSetup.EncodingComboBoxLastSelectedIndex) Then
            ckbBOM.Enabled = True
            ckbBOM.Checked = True
        End If
        If (Not cbxXMLDeclaration.SelectedIndex = 0 And Not cbxXMLDeclaration.SelectedIndex = 1) Then
            ckbBOM.Enabled = False
            ckbBOM.Checked = False
        End If
        m_oSetup.StorageSetup.EncodingComboBoxLastSelectedIndex = cbxXMLDeclaration.SelectedIndex
    End Sub

    Private Sub ckbXmlIndent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbXmlIndent.CheckedChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Acts only when ImageSetup allows the primary selection: the secondary type list is refreshed
    ''' to match the new primary, the setup is marked dirty, and the selection is recorded as the
    ''' previous value. Otherwise nothing is marked dirty.
    ''' </summary>
    Private Sub cbxPrimaryImageType_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPrimaryImageType.SelectionChangeCommitted
        If (m_oSetup.ImageSetup.CanLoadPrimaryComboBox()) Then
            m_oSetup.ImageSetup.RefreshSecondImageTypeCombobox()
            EnableAppyButton()
            m_oSetup.ImageSetup.UpdatePrimaryPrevious()
        End If
    End Sub

    ''' <summary>
    ''' Marks the setup dirty and records the secondary selection only when ImageSetup allows it.
    ''' </summary>
    Private Sub cbxSecondaryImageType_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSecondaryImageType.SelectionChangeCommitted
        If (m_oSetup.ImageSetup.CanLoadSecondaryComboBox()) Then
            EnableAppyButton()
            m_oSetup.ImageSetup.UpdateSecondaryPrevious()
        End If
    End Sub

    Private Sub kvbSingleXmlFileName_KCValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kvbSingleXmlFileName.KCValueChanged
        EnableAppyButton()
    End Sub
    ''' <summary>
    ''' Multi-document mode loads the single-file name builder's data before enabling it, and the
    ''' batch field group is enabled only in this mode.
    ''' </summary>
    Private Sub ckbMultiDocumentMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbMultiDocumentMode.CheckedChanged
        If (ckbMultiDocumentMode.Checked = True) Then
            kvbSingleXmlFileName.LoadData()
        End If
        kvbSingleXmlFileName.Enabled = ckbMultiDocumentMode.Checked
        groupBatchField.Enabled = ckbMultiDocumentMode.Checked
        EnableAppyButton()
    End Sub

    Private Sub rbnDTDSchema_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDTDSchema.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub ckbRemoveDuplicateBatchFields_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' The two batch value placement options each mark the setup dirty when toggled.
    ''' </summary>
    Private Sub optBatchValuesInEachDocument_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBatchValuesInEachDocument.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub optGrouBatchValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optGrouBatchValues.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub ckbSupportEmbeddedScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbSupportEmbeddedScript.CheckedChanged
        EnableAppyButton()
    End Sub

    Private Sub ckbSkipExportEmptyField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbSkipExportEmptyField.CheckedChanged
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Also runs when the encoding combo checks or unchecks BOM in code, so those changes count as
    ''' pending too.
    ''' </summary>
    Private Sub ckbBOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbBOM.CheckedChanged
        EnableAppyButton()
    End Sub
End Class
