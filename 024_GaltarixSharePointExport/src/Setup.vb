' Drives the export-script setup dialogs, from the opening login to saving the settings back into
' the release setup data. ShowForm runs everything in order. It shows a login dialog, then builds
' the folder, document, image and general setup helpers around the login's connector, then opens
' the main setup form, which LoadSetupData fills. The helpers share one setup-data object and one
' connector, and DocumentSetup also receives the FolderSetup. Most properties pass straight
' through to FolderSetup. Load, verify and save failures set the shared dirty flag, so the user is
' pushed to save again.
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.SharePoint.Connector
Imports Galtarix.SharePoint.ConnectorInterface

''' <summary>
''' Holds the state shared by the login and setup forms during one ShowForm call. The forms call
''' back into it through Me.
''' </summary>
Public Class Setup

    ''' <summary>
    ''' Custom-property key. Each successful save writes it as "False".
    ''' </summary>
    Private Const CP_USER_UPGRADED As String = "USER_UPGRADED"

    ''' <summary>
    ''' Assigned in ShowForm and handed to every helper. SaveSetupData and the action-event handling
    ''' write to it.
    ''' </summary>
    Private _setupData As IReleaseSetupDataNet
    ''' <summary>
    ''' Connector taken from the design-time login in ConstructSetupClasses. SaveSetupData asks it
    ''' whether CMIS is available.
    ''' </summary>
    Private _connector As IConnector
    Private _folderContentTypes As List(Of BackendContentType)

    ''' <summary>
    ''' Login edited in the setup-time login dialog. Its connector and site URL drive the rest of
    ''' the setup.
    ''' </summary>
    Private _login As Login
    ''' <summary>
    ''' Second login built from the same setup data with IsExportLogin set. It receives the site URL
    ''' and prompt flag from _login and is saved alongside it.
    ''' </summary>
    Private _loginRuntime As Login
    Private _documentSetup As DocumentSetup
    Private _folderSetup As FolderSetup
    Private _imageSetup As ImageSetup
    Private _generalSetup As GeneralSetup

    Private _setupForm As SetupForm
    Private _loginForm As LoginForm
    Private _loginRuntimeForm As LoginForm

    ''' <summary>
    ''' True when the form holds changes that SaveSetupData must apply. Load problems, a pending
    ''' action event and destination changes all set it.
    ''' </summary>
    Private _dirty As Boolean
    Private _destinationIsDirty As Boolean
    ''' <summary>
    ''' When set, LoadSetupData resets the folder tab and fixed destination instead of restoring
    ''' saved links, and marks the setup dirty.
    ''' </summary>
    Private _breakLinks As Boolean
    Private _newSetup As Boolean
    ''' <summary>
    ''' Tab whose on-load verification ran last. The destination and document checks set it; the
    ''' general-tab check does not.
    ''' </summary>
    Private _tabIndexBeingVerifiedOnLoad As Constants.TabPageIndex
    ''' <summary>
    ''' True while an action-event "dirty" marker is pending. If the user cancels, the marker is
    ''' written back so it is not lost; a save clears it.
    ''' </summary>
    Private _indexDeleteDirty As Boolean = False
    ''' <summary>
    ''' ID of the required attribute found missing during on-load verification. It is empty until a
    ''' check fails.
    ''' </summary>
    Private _missingReqAttrID As String = String.Empty
    Private _invalidWorkingFolder As Boolean

    Public Property IsDirty() As Boolean
        Get
            Return _dirty
        End Get
        Set(ByVal Value As Boolean)
            _dirty = Value
        End Set
    End Property


    Public Property InvalidWorkingFolder() As Boolean
        Get
            Return _invalidWorkingFolder
        End Get
        Set(ByVal Value As Boolean)
            _invalidWorkingFolder = Value
        End Set
    End Property


    Public Property MissingRequiredAttributeID() As String
        Get
            Return _missingReqAttrID
        End Get
        Set(ByVal Value As String)
            _missingReqAttrID = Value
        End Set
    End Property

    Public Property IsNewSetup() As Boolean
        Get
            Return _newSetup
        End Get
        Set(ByVal value As Boolean)
            _newSetup = value
        End Set
    End Property

    Friend Property BreakLinks() As Boolean
        Get
            Return _breakLinks
        End Get
        Set(ByVal Value As Boolean)
            _breakLinks = Value
        End Set
    End Property

    ''' <summary>
    ''' True if the folder tree has any subfolder nodes or the document link control has linked
    ''' rows. False only when both are empty.
    ''' </summary>
    Friend ReadOnly Property HasLinkedValues() As Boolean
        Get
            If _setupForm.folderTreeView.Subfolders.Nodes.Count <= 0 AndAlso
                    Not _setupForm.documentTAPLinks.HasLinkedRows Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Friend Property IsDestinationDynamic() As Boolean
        Get
            Return _folderSetup.IsDestinationDynamic
        End Get
        Set(ByVal Value As Boolean)
            _folderSetup.IsDestinationDynamic = Value
        End Set
    End Property

    Friend Property LibraryID() As String
        Get
            Return _folderSetup.LibraryID
        End Get
        Set(ByVal Value As String)
            _folderSetup.LibraryID = Value
        End Set
    End Property

    Public Property SubsiteURL() As String
        Get
            Return _folderSetup.SubsiteURL
        End Get
        Set(ByVal Value As String)
            _folderSetup.SubsiteURL = Value
        End Set
    End Property

    Public Property LibraryDisplayName() As String
        Get
            Return _folderSetup.LibraryDisplayName
        End Get
        Set(ByVal Value As String)
            _folderSetup.LibraryDisplayName = Value
        End Set
    End Property

    Public Property FolderPath() As String
        Get
            Return _folderSetup.FolderPath
        End Get
        Set(ByVal Value As String)
            _folderSetup.FolderPath = Value
        End Set
    End Property

    Public ReadOnly Property SiteURL() As Uri
        Get
            Return _login.SiteUrl
        End Get
    End Property

    ''' <summary>
    ''' Exposes the tab enum as its integer value for callers outside this class.
    ''' </summary>
    Friend ReadOnly Property TabIndexBeingVerifiedOnLoad As Integer
        Get
            Return CType(_tabIndexBeingVerifiedOnLoad, Integer)
        End Get
    End Property

    Public ReadOnly Property FolderSetup() As FolderSetup
        Get
            Return _folderSetup
        End Get
    End Property

    Public ReadOnly Property DocumentSetup() As DocumentSetup
        Get
            Return _documentSetup
        End Get
    End Property

    ''' <summary>
    ''' Shows a login dialog for the export-time credentials on _loginRuntime and returns the dialog
    ''' result. The form is disposed by Using and the field cleared afterwards.
    ''' </summary>
    Public Function ShowLoginRuntimeForm() As DialogResult
        ' Initiate the login.
        _loginRuntimeForm = New LoginForm(_loginRuntime, Me, False)
        Dim form As DialogResult
        Using _loginRuntimeForm
            form = _loginRuntimeForm.ShowDialog()
        End Using
        _loginRuntimeForm = Nothing
        Return form
    End Function

    ''' <summary>
    ''' Entry point. It returns KFX_REL_SUCCESS for OK or Cancel and KFX_REL_ERROR when either
    ''' dialog ends with Abort. The Finally block clears the form fields and resets the login crypto
    ''' on every exit path, including exceptions and early returns.
    ''' </summary>
    Public Function ShowForm(setupData As IReleaseSetupDataNet, _
                             Optional actionEventHandler As ActionEventHandler = Nothing) As KfxReturnValue
        Dim formResult As DialogResult
        Dim actionEventDirty As String
        Dim returnValue As KfxReturnValue

        ' The pending action-event state comes from the handler when one is given; otherwise it
        ' starts False.
        If actionEventHandler Is Nothing Then
            _indexDeleteDirty = False
        Else
            _indexDeleteDirty = actionEventHandler.IndexDeleteDirty
        End If

        Try
            If setupData Is Nothing Then
                Throw New ArgumentException(
                    "Null ReleaseSetupData in frmSetup.ShowForm", "oSetupData")
            End If

            _setupData = setupData

            Logger.InitReleaseSetupData(_setupData, My.Resources.ReleaseScriptName)

            ' Any nonzero New value counts as a new setup. A new setup skips loading stored login
            ' information and later fills the tabs with defaults.
            _newSetup = (_setupData.New <> 0)
            _login = New Login(_setupData)
            _loginRuntime = New Login(_setupData)
            _loginRuntime.IsExportLogin = True

            If Not _newSetup Then
                ' If we are not creating a new setup, read current values out from ini file and register
                _login.LoadLoginInformation()
                _loginRuntime.LoadLoginInformation()
            End If

            ' Initiate the login.
            _loginForm = New LoginForm(_login, Me, False)

            Using _loginForm
                formResult = _loginForm.ShowDialog()
                ' Cancel maps to success and Abort to error. returnValue is used only when one of
                ' these two branches has run, because of the check below.
                If formResult = DialogResult.Cancel Then
                    ' Cancel pressed.
                    returnValue = KfxReturnValue.KFX_REL_SUCCESS
                ElseIf formResult = DialogResult.Abort Then
                    returnValue = KfxReturnValue.KFX_REL_ERROR
                End If

                If formResult = DialogResult.Cancel Or formResult = DialogResult.Abort Then
                    ' Leaving at the login stage would otherwise drop a pending action-event
                    ' marker. It is written back and applied before returning.
                    If _indexDeleteDirty Then
                        'Reapply the Action Event dirty custom properties if necessary
                        CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, _
                                                            "ActionEvent_Dirty", "True")
                        _setupData.Apply()
                    End If

                    Return returnValue
                End If
            End Using
            ' Copied only after the login dialog closes with a result other than Cancel or Abort,
            ' so the runtime login follows what the user just entered.
            _loginRuntime.LoginPromptAtRelease = _login.LoginPromptAtRelease
            _loginForm = Nothing


            ' Apply altered login parameters to other objects.
            _loginRuntime.SiteUrl = _login.SiteUrl

            ' Construct IDMF objects.
            ConstructSetupClasses(_login.Connector, _setupData)

            ' A marker stored by an earlier session also counts as pending, even when no handler
            ' flagged it.
            actionEventDirty = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, _
                                                                 "ActionEvent_Dirty")

            If Not _indexDeleteDirty AndAlso (actionEventDirty = "True") Then
                _indexDeleteDirty = True
            End If

            ' A pending action event makes the setup dirty, so SaveSetupData does not return early
            ' and the marker gets cleared on save.
            If _indexDeleteDirty = True Then
                _dirty = True
            End If

            ' Fill form with data.
            _setupForm = New SetupForm(Me)

            ' InitForm must run before LoadSetupData, because loading writes through the control
            ' references that InitForm hands to the helpers.
            Using _setupForm
                InitForm()
                LoadSetupData()
                ' Open the Setup form.
                formResult = _setupForm.ShowDialog()
            End Using

            _setupForm = Nothing

            ' Abort means error. Cancel keeps a pending action-event marker as the login stage
            ' does, and every other result counts as success.
            If formResult = DialogResult.Abort Then
                Return KfxReturnValue.KFX_REL_ERROR
            ElseIf formResult = DialogResult.Cancel Then
                If _indexDeleteDirty Then
                    'Reapply the Action Event dirty custom properties if necessary
                    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, _
                                                        "ActionEvent_Dirty", "True")
                    _setupData.Apply()
                End If

                Return KfxReturnValue.KFX_REL_SUCCESS
            Else
                Return KfxReturnValue.KFX_REL_SUCCESS
            End If
        Finally
            _loginForm = Nothing
            _setupForm = Nothing
            Login.ResetCrypto()
        End Try
    End Function

    Friend Sub HandleDocContentTypeUserChange()
        _documentSetup.HandleContentTypeUserChange()
    End Sub

    Friend Function HandleDocContentTypeFolderChange() As Boolean
        Return _documentSetup.HandleContentTypeFolderChange()
    End Function

    Friend Function GetDefaultReleaseWorkingFolder() As String
        Return _generalSetup.GetDefaultReleaseWorkingFolder()
    End Function

    ''' <summary>
    ''' Gives each setup helper references to the controls it reads and writes. This must happen
    ''' after SetupForm is created and before any tab is loaded or saved.
    ''' </summary>
    Private Sub InitForm()

        ' Initialize GUI objects.


        ' Set required attribute prefix
        _setupForm.documentTAPLinks.RequiredAttributePrefix = "*"

        ' Initialize on-form control objects.
        _documentSetup.documentTAPLinks = _setupForm.documentTAPLinks
        _documentSetup.ContentTypeComboBox = _setupForm.documentContentTypeCombobox
        _imageSetup.ImageTypeComboBox = _setupForm.imageTypeCombobox
        _imageSetup.OCRcheckbox = _setupForm.ocrCheckBox

        _generalSetup.SkipFirstPageCheckbox = _setupForm.skipFirstPageCheckBox
        _generalSetup.WorkingFolderTextBox = _setupForm.workingFolderTextBox
        _generalSetup.AlterCredentialsDuringExportCheckBoxCheckbox = _
            _setupForm.alternateCredentialsCheckBox
        _generalSetup.SelectRuntimeUserButton = _setupForm.selectRuntimeUserButton
        _generalSetup.LocalIdBox = _setupForm.localIdBox
        _generalSetup.UseWebDavCheckbox = _setupForm.useWebdavCheckBox

    End Sub

    ''' <summary>
    ''' Fills the form in one of three modes: defaults for a new setup, a reset destination when
    ''' links are broken, or the saved data. IsLoading is held True for the whole time, for the
    ''' form's use during filling.
    ''' </summary>
    Friend Sub LoadSetupData()

        _setupForm.IsLoading = True

        ' A new setup starts with a fixed destination and clean state, since nothing has been
        ' saved yet.
        If _newSetup Then
            ' If this is a new setup, fill form with default values.
            _folderSetup.InitFolderTab()
            _imageSetup.InitImageTab()
            _generalSetup.InitGeneralTab()

            _setupForm.fixedDestRadioButton.Checked = True
            _setupForm.dynamicDestRadioButton.Checked = False
            _setupForm.EnableDisableDestinationsInput()

            _dirty = False
        ElseIf _breakLinks Then
            _folderSetup.InitFolderTab()
            _setupForm.fixedDestRadioButton.Checked = True
            _setupForm.dynamicDestRadioButton.Checked = False
            _setupForm.EnableDisableDestinationsInput()
            _imageSetup.LoadImageTab()
            _generalSetup.LoadGeneralTab()
            _dirty = True
        Else
            ' Load the form with loaded setup data.
            LoadSavedData()
            ' Copy IsDirty value (in case the webdav migration set it or something.
            If _login.IsDirty Then
                _dirty = True
            End If
        End If

        _setupForm.IsLoading = False
    End Sub

    ''' <summary>
    ''' Property to retrieve setup data DLL
    ''' </summary>
    Public ReadOnly Property SetupData() As IReleaseSetupDataNet
        Get
            Return _setupData
        End Get
    End Property

    ''' <summary>
    ''' Save the user inputs in the setup data.
    ''' </summary>
    Public Function SaveSetupData() As Boolean

        If Not IsDirty Then
            ' No Changes, Nothing to Apply.
            Return True
        End If

        If Not VerifySetupData() Then
            Return False
        End If

        ' Reinitiate custom and link properties.
        _setupData.CustomProperties.RemoveAll()
        _setupData.Links.RemoveAll()


        ' Save setup properties and links.
        _login.SaveLoginInformation()

        'Since _Login is used with runtime credentials when an export is occuring, temp storage of login info goes in _loginRuntime.
        _loginRuntime.SaveLoginInformation()

        _folderSetup.SaveFolderTab()
        _documentSetup.SaveDocumentTab()
        _imageSetup.SaveImageTab()
        _generalSetup.SaveGeneralTab()


        ' Add  server script version, user ungraded property.
        _setupData.CustomProperties.Add("CURRENT_SCRIPT_VERSION", _
                                         "9.00")

        _setupData.CustomProperties.Add(CP_USER_UPGRADED, "False")

        ' Saving resolves any pending action event, so both the stored marker and the in-memory
        ' flag are cleared.
        CustomPropsUtil.DeleteCustomProperty(_setupData.CustomProperties, "ActionEvent_Dirty")
        _indexDeleteDirty = False

        ' Store CMIS availability.
        CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Cmis_Available", _connector.IsCmisAvailable().ToString())

        ' Apply changes.
        _setupData.Apply()

        ' Nothing is dirty now.
        IsDirty = False

        Return True
    End Function

    Friend ReadOnly Property InvalidFolderContentType() As Boolean
        Get
            Return _folderSetup.FolderContentTypeDeleted
        End Get
    End Property

    Friend ReadOnly Property InvalidFolderLinkedContent() As Boolean
        Get
            Return _folderSetup.FolderLinkedContentMismatch
        End Get
    End Property

    ''' <summary>
    ''' Switches to the given tab if one is given, focuses the control, and selects all text when
    ''' the control is a TextBox. A destinationID that is neither Nothing nor empty needs ctl to be
    ''' a TAPLinks, because the CType cast throws for any other control type.
    ''' </summary>
    Public Sub SetControlFocus(tab As TabPage, ctl As Control, destinationID As String)
        If tab IsNot Nothing Then
            _setupForm.SetupTabControl.SelectedTab = tab
        End If

        ctl.Focus()

        Dim txtBox As TextBox = TryCast(ctl, TextBox)
        If txtBox IsNot Nothing Then
            txtBox.SelectionStart = 0
            txtBox.SelectionLength = ctl.Text.Length
        End If

        If (destinationID <> String.Empty) _
            AndAlso (Not destinationID Is Nothing) Then
            Dim ctlTapLink As TAPControls.TAPLinks = CType(ctl, TAPControls.TAPLinks)
            ctlTapLink.SetLinkFocus(destinationID)
        End If

    End Sub

    ''' <summary>
    ''' Opens the library picker and returns its dialog result. On OK, a different library reloads
    ''' content types, and a different folder path marks the setup dirty. The folder path is always
    ''' taken from the selection.
    ''' </summary>
    Friend Function ShowDestinationForm() As DialogResult
        Using setForm As New SetRootDestinationForm(Me)
            Dim form As DialogResult = setForm.ShowDialog()
            If form = DialogResult.OK Then ' User clicked some library
                Dim selectedDestination As SharePointLocation = setForm.Selected
                If selectedDestination.LibraryId <> Me.LibraryID Then ' Library ID has changed
                    ' The subsite part is whatever follows the site URL in the target URL. Only
                    ' the first SiteURL.Length characters are dropped, so the target is expected
                    ' to start with the site URL.
                    Dim subSiteUrl As String = selectedDestination.TargetUrl.ToString.Substring(SiteURL.ToString.Length).Substring(0)
                    ' The library is reloaded with an empty folder path, which the assignment
                    ' below then replaces with the selected folders.
                    ReloadContentTypes(subSiteUrl.ToString(), selectedDestination.LibraryDisplayName, _
                                       selectedDestination.LibraryId, "")
                    _dirty = True
                End If
                If selectedDestination.FolderNames <> FolderPath Then
                    _dirty = True
                End If
                FolderPath = selectedDestination.FolderNames
            End If
            Return form
        End Using
    End Function

    ''' <summary>
    ''' Points the folder setup at a new library, then drops the subfolder definitions and
    ''' reinitialises the document tab. The folder path is assigned only after those steps.
    ''' </summary>
    Public Sub ReloadContentTypes(_subSiteUrl As String, _libraryDisplayName As String, _libraryId As String, _folderPath As String)
        SubsiteURL = _subSiteUrl
        LibraryDisplayName = _libraryDisplayName
        LibraryID = _libraryId
        _folderSetup.ClearSubfolderDefinitions()
        _documentSetup.InitDocumentTab()
        FolderPath = _folderPath
    End Sub

    ''' <summary>
    ''' Checks the tabs in the order destination, document, image, general, and stops at the first
    ''' exception. Each known exception focuses the related control, shows a message, logs it and
    ''' returns False; any other exception passes to the caller.
    ''' </summary>
    Friend Function VerifySetupData() As Boolean
        Dim index As Constants.TabPageIndex

        ' index records which tab is being checked, so a RequiredAttributeMissingException can be
        ' sent to the right tab.
        Try
            index = Constants.TabPageIndex.DestinationTab
            _folderSetup.VerifyFolderTab()

            index = Constants.TabPageIndex.DocumentTab
            _documentSetup.VerifyDocumentTab()

            index = Constants.TabPageIndex.ImageTab
            _imageSetup.VerifyImageTab()

            index = Constants.TabPageIndex.GeneralTab
            _generalSetup.VerifyGeneralTab()
        Catch ex As ConnectionTargetException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(My.Resources.LostConnection, My.Resources.ReleaseScriptName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As MissingLibraryPathException
            SetControlFocus(_setupForm.destinationTab, _setupForm.fixedDestBrowserButton, _
                            Nothing)
            Logger.Log(My.Resources.RootDestNotSet, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(My.Resources.RootDestNotSet, My.Resources.ReleaseScriptName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As TAPControls.RequiredAttributeMissingException
            ' The document tab focuses the offending link and the general tab the locale box. A
            ' failure on the destination or image tab falls through to the folder attributes
            ' control.
            If index = Constants.TabPageIndex.DocumentTab Then
                SetControlFocus(_setupForm.documentTab, _setupForm.documentTAPLinks, _
                    ex.OffendingItemID)
                MessageBox.Show(My.Resources.RequiredColumnMissing, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf index = Constants.TabPageIndex.GeneralTab Then
                SetControlFocus(_setupForm.generalTab, _setupForm.localIdBox, ex.OffendingItemID)
                MessageBox.Show(My.Resources.InvalidLocaleID, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                SetControlFocus(_setupForm.folderDocumentSetTab, _setupForm.folderAttributes, _
                    ex.OffendingItemID)
                MessageBox.Show(My.Resources.RequiredColumnMissing, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            Return False
        Catch ex As ReleaseWorkingFolderInvalidException
            SetControlFocus(_setupForm.generalTab, _setupForm.browseWorkingFolderButton, _
                            Nothing)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As MissingImageTypeException
            SetControlFocus(_setupForm.imageTab, _setupForm.imageTypeCombobox, Nothing)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the four setup helpers on one connector and one setup data. DocumentSetup also gets
    ''' the FolderSetup instance, so the folder setup must exist first.
    ''' </summary>
    Private Sub ConstructSetupClasses(connector As IConnector, setupData As Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet)
        _connector = connector

        _folderSetup = New FolderSetup(connector, setupData)
        _documentSetup = New DocumentSetup(connector, setupData, _folderSetup)
        _imageSetup = New ImageSetup(connector, setupData)
        _generalSetup = New GeneralSetup(connector, setupData)
    End Sub

    Friend ReadOnly Property Connector() As IConnector
        Get
            Return _connector
        End Get
    End Property

    ''' <summary>
    ''' Loads image and general settings first, since these do not depend on the destination. The
    ''' folder and document tabs follow, then the destination fields. A failed folder or document
    ''' load ends the sequence, and the on-load checks stop at the first one that fails.
    ''' </summary>
    Private Sub LoadSavedData()
        ' Read settings from ini file and load.

        LoadImageTab()
        LoadGeneralTab()
        If Not LoadFolderAndDocumentSetTab() Then
            Return
        End If

        If Not LoadDocumentTab() Then
            Return
        End If

        LoadDestinationTab()

        If Not VerifyDestinationTabOnLoad() Then
            Return
        End If

        If Not VerifyDocumentTabOnLoad() Then
            Return
        End If

        If Not VerifyGeneralTabOnLoad() Then
            Return
        End If
    End Sub

    'Return val is boolean 'continue' flag.
    Private Function VerifyDestinationTabOnLoad() As Boolean
        _tabIndexBeingVerifiedOnLoad = Constants.TabPageIndex.DestinationTab

        Try
            _folderSetup.VerifyFolderTab()
        Catch ex As TAPControls.RequiredAttributeMissingException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            MessageBox.Show(My.Resources.RequiredColumnMissing, My.Resources.ReleaseScriptName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            _missingReqAttrID = ex.OffendingItemID
            _dirty = True
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Verifies the document link control directly and records the offending attribute ID on
    ''' failure.
    ''' </summary>
    Private Function VerifyDocumentTabOnLoad() As Boolean
        _tabIndexBeingVerifiedOnLoad = Constants.TabPageIndex.DocumentTab
        Try
            _setupForm.documentTAPLinks.Verify()
        Catch ex As TAPControls.RequiredAttributeMissingException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            MessageBox.Show(My.Resources.RequiredColumnMissing, My.Resources.ReleaseScriptName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            _missingReqAttrID = ex.OffendingItemID
            _dirty = True
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' An invalid working folder shows the message, sets InvalidWorkingFolder and marks the setup
    ''' dirty.
    ''' </summary>
    Private Function VerifyGeneralTabOnLoad() As Boolean
        Try
            _generalSetup.VerifyGeneralTab()
        Catch ex As ReleaseWorkingFolderInvalidException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            _invalidWorkingFolder = True
            _dirty = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the saved destination. For a dynamic destination it fills the subsite, library and
    ''' folder boxes; for a fixed one it shows the readable path from GetRelativeDestination.
    ''' </summary>
    Private Function LoadDestinationTab() As Boolean

        ' Initialize checked status of destinations.
        _setupForm.dynamicDestRadioButton.Checked = _folderSetup.IsDestinationDynamic
        _setupForm.fixedDestRadioButton.Checked = Not _folderSetup.IsDestinationDynamic

        If _folderSetup.IsDestinationDynamic Then
            ' Fill subsite field, library name field, and folder field.
            _setupForm.subsiteUrlBox.textBox.Text = SubsiteURL
            _setupForm.libraryNameBox.textBox.Text = LibraryDisplayName
            If Not FolderPath Is String.Empty Then
                _setupForm.folderNameBox.textBox.Text = FolderPath
            End If
        Else
            ' Populate Fixed destination field.
            _setupForm.fixedDestTextBox.Text = GetRelativeDestination()
        End If

        _setupForm.EnableDisableDestinationsInput()

        Return False
    End Function

    ''' <summary>
    ''' Builds a readable path from subsite, library and folder, dropping a leading "/" from the
    ''' subsite. For example, subsite "/", library "Docs" and folder "A/B" give "Docs/A/B", shown as
    ''' "Docs &gt; A &gt; B". Subsite "sub/" instead gives "sub &gt; Docs &gt; A &gt; B".
    ''' </summary>
    Public Function GetRelativeDestination() As String
        Dim res As String
        If (SubsiteURL.ToString.StartsWith("/")) Then ' Subsite is root (/ in library URL)
            res = SubsiteURL.ToString.Substring(1)
        Else
            res = SubsiteURL.ToString
        End If
        res += LibraryDisplayName
        If Not String.IsNullOrEmpty(FolderPath) Then
            res += "/" + FolderPath
        End If
        res = res.Replace("/", " > ")
        Return res
    End Function

    Public Function GetDynamicDestination() As String
        _setupForm.subsiteUrlBox.SetupData = SetupData
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False when the saved root destination can no longer be used. In that case the folder
    ''' tab is reset to defaults and the setup marked dirty. A successful load that still reports
    ''' changes also marks the setup dirty.
    ''' </summary>
    Private Function LoadFolderAndDocumentSetTab() As Boolean
        ' Read folder settings from ini file and load.

        Try
            If _folderSetup.LoadFolderTab() Then
                _setupForm.EnableFolderDefControls()
            Else
                _dirty = True
            End If

            ' With no folder content types to offer, the button for adding folder definitions is
            ' disabled.
            If _folderSetup.FolderContentTypes.Count = 0 Then
                _setupForm.folderTreeView.AddButton.Enabled = False
            End If

        Catch ex As UnauthorizedException
            Dim message As String
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            message = String.Format(My.Resources.PreviousSavedRootInvalid, _folderSetup.LibraryDisplayName)
            MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            _dirty = True
            _folderSetup.InitFolderTab()
            Return False
        Catch ex As InvalidRootDestinationException
            Dim errMsg As String
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            ' Names the saved root in the message when the exception supplies its name, and
            ' otherwise shows the exception's own message.
            If String.IsNullOrEmpty(ex.OffendingItemName) Then
                errMsg = ex.Message
            Else
                errMsg = String.Format(My.Resources.PreviousSavedRootInvalid, ex.OffendingItemName)
            End If
            MessageBox.Show(errMsg, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            _dirty = True
            _folderSetup.InitFolderTab()
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' A missing or unusable content type on the root clears the folder definitions and disables
    ''' the folder tree, then returns False to stop loading. A missing document content type or a
    ''' deleted linked attribute only warns, marks the setup dirty and lets loading go on.
    ''' </summary>
    Private Function LoadDocumentTab() As Boolean

        Try
            _documentSetup.LoadDocumentTab()
        Catch ex As NoContentTypeToLoadException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            _dirty = True
            _folderSetup.InitFolderTab()
            _folderSetup.ClearSubfolderDefinitions()
            _setupForm.folderTreeView.Enabled = False
            _setupForm.EnableFolderDefControls()
            Return False
        Catch ex As NoValidContentTypesInRootDestinationException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            _dirty = True
            _folderSetup.InitFolderTab()
            _folderSetup.ClearSubfolderDefinitions()
            _setupForm.folderTreeView.Enabled = False
            _setupForm.EnableFolderDefControls()
            Return False
        Catch ex As ContentTypeNotFoundException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            MessageBox.Show(My.Resources.DocumentContentTypeNotFound, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _dirty = True
            Return True
        Catch ex As TAPControls.LinkedAttributeDeletedException
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Warning)
            MessageBox.Show(My.Resources.DeletedLinkedAttribute, My.Resources.ReleaseScriptName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _dirty = True
            Return True
        End Try

        Return True
    End Function

    Private Sub LoadImageTab()
        _imageSetup.LoadImageTab()
    End Sub

    Private Sub LoadGeneralTab()

        ' Read general settings from ini file and load.
        _generalSetup.LoadGeneralTab()
    End Sub

    ''' <summary>
    ''' Methods marked Conditional("DEBUG") have their calls removed unless DEBUG is defined. This
    ''' one and the ones below let a debug build inject the shared objects directly.
    ''' </summary>
    <Conditional("DEBUG")> Friend Sub SetSetupDataDebug(ByVal setupData As IReleaseSetupDataNet)
        _setupData = setupData
    End Sub

    <Conditional("DEBUG")> Friend Sub SetSetupFormDebug(ByVal setupForm As SetupForm)
        _setupForm = setupForm
    End Sub

    <Conditional("DEBUG")> Friend Sub SetLoginDebug(ByVal login As Login)
        _login = login
    End Sub

    <Conditional("DEBUG")> Friend Sub SetFolderSetupDebug(ByVal folderSetup As FolderSetup)
        _folderSetup = folderSetup
    End Sub

    <Conditional("DEBUG")> Friend Sub SetDocumentSetupDebug(ByVal documentSetup As DocumentSetup)
        _documentSetup = documentSetup
    End Sub

    <Conditional("DEBUG")> Friend Sub SetImageSetupDebug(ByVal imageSetup As ImageSetup)
        _imageSetup = imageSetup
    End Sub

    <Conditional("DEBUG")> Friend Sub SetGeneralSetupDebug(ByVal generalSetup As GeneralSetup)
        _generalSetup = generalSetup
    End Sub

End Class
