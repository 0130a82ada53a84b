' Hosts the release-setup dialog: the form builds one backend per tab page (document, folder,
' security, image, general), gives each the same SetupData and the form itself, and routes control
' events to them. The host is expected to call InitData, then LoadSavedData, and later VerifyData
' and SaveData, which each walk the tabs in the same fixed order. Nearly every edit handler calls
' EnableAppyButton, which marks the shared Setup dirty and enables Apply. Apply and OK persist
' through Setup.SaveSetupData, and FormClosing decides whether to save, prompt or cancel. Handlers
' return early when the tab dictionary is absent, and many wrap their work in named status blocks
' on the tab backends.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.eDocs.ConnectorInterface
Imports System.Globalization
Imports System.IO

Public Class SetupForm
    Inherits BaseForm

#Region "Private Members"
    ''' <summary>
    ''' Replaced in the constructor by the caller's Setup, which holds the dirty flag, the SetupData
    ''' shown on every tab, the connector and the wait form.
    ''' </summary>
    Private m_oSetup As Setup = New Setup
    ''' <summary>
    ''' Set by the OK button and read in FormClosing to choose saving over the discard prompt. It is
    ''' cleared when that save fails or when an unhandled exception is reported.
    ''' </summary>
    Private m_bIsOKbuttonClicked As Boolean
    'use to check actual change in two object combobox
    Private m_bIsChanging As Boolean
    ''' <summary>
    ''' Maps each tab page to its backend and is built once in SetAvaiableTabBackends. While it is
    ''' Nothing the tab properties return Nothing and the event handlers return early.
    ''' </summary>
    Private m_oTabSetupDictionary As Dictionary(Of Constants.TabPageIndex, TabSetup)
    ''' <summary>
    ''' Copied from the Setup passed to the constructor.
    ''' </summary>
    Public IsGaltarixExpress As Boolean
    ''' <summary>
    ''' Last recorded version option: 0 for optVesionDocument, 1 for optExceptionDocument, 2 for
    ''' optNewDocument. It stays -1 until Apply succeeds or the version-by-document-number box is
    ''' ticked.
    ''' </summary>
    Private iVersionState As Integer = -1
#End Region

#Region "Initialize Form"

    ''' <summary>
    ''' Order matters here: controls are created first, the binding context is set before data
    ''' binding, and only then are the tab backends built against the same SetupData.
    ''' </summary>
    Public Sub New(ByVal setup As Setup)

        InitializeComponent()
        ' Mono binds the data-bound lists only once the form's BindingContext has been made.
        Me.BindingContext = New BindingContext()
        m_oSetup = setup
        Me.IsGaltarixExpress = setup.IsGaltarixExpress
        ' Points the form's binding source at the setup data, so bound controls read and write the
        ' same object the tab backends receive.
        Me.bindingSource.DataSource = m_oSetup.SetupData
        SetAvaiableTabBackends()
    End Sub

    ''' <summary>
    ''' Creates the five backends, each with the same SetupData and this form so it can reach the
    ''' form's controls, and keys them by tab page. Calling this again would replace the dictionary
    ''' and every backend in it.
    ''' </summary>
    Private Sub SetAvaiableTabBackends()
        m_oTabSetupDictionary = New Dictionary(Of Constants.TabPageIndex, TabSetup)
        Dim oDocument = New DocumentSetup(m_oSetup.SetupData, Me)
        Dim oFolder = New FolderSetup(m_oSetup.SetupData, Me)
        Dim oSecurity = New SecuritySetup(m_oSetup.SetupData, Me)
        Dim oImage = New ImageSetup(m_oSetup.SetupData, Me)
        Dim oGeneral = New GeneralSetup(m_oSetup.SetupData, Me)
        ' Dictionary.Add throws on a duplicate key, so each TabPageIndex can appear only once.
        m_oTabSetupDictionary.Add(Constants.TabPageIndex.DocumentTab, oDocument)
        m_oTabSetupDictionary.Add(Constants.TabPageIndex.FolderTab, oFolder)
        m_oTabSetupDictionary.Add(Constants.TabPageIndex.SecurityTab, oSecurity)
        m_oTabSetupDictionary.Add(Constants.TabPageIndex.ImageTab, oImage)
        m_oTabSetupDictionary.Add(Constants.TabPageIndex.GeneralTab, oGeneral)
    End Sub

    ''' <summary>
    ''' Data in tabs are shared between each other. So init them before load data.
    ''' </summary>
    Public Sub InitData()
        ' Init runs for every tab in the same order that LoadSavedData, VerifyData and SaveData
        ' use.
        DocumentSetupTab.Init()
        FolderSetupTab.Init()
        SecuritySetupTab.Init()
        ImageSetupTab.Init()
        GeneralSetupTab.Init()
    End Sub

    ''' <summary>
    ''' If the document tab fails to load, this returns False without loading the other tabs. The
    ''' other tabs' LoadData results are not checked, so True only means the document tab loaded.
    ''' </summary>
    Public Function LoadSavedData() As Boolean
        If DocumentSetupTab.LoadData() = False Then
            Return False
        Else
            FolderSetupTab.LoadData()
            SecuritySetupTab.LoadData()
            ImageSetupTab.LoadData()
            GeneralSetupTab.LoadData()
            Return True
        End If
    End Function

    Public Function VerifyData() As Boolean
        ' Updated before each tab's VerifyData so that, when one throws, the catch blocks know
        ' which tab to bring to the front. For example, if SecuritySetupTab.VerifyData throws,
        ' offendingTab is SecurityTab and the security page is selected.
        Dim offendingTab As Constants.TabPageIndex
        Try
            offendingTab = Constants.TabPageIndex.DocumentTab
            DocumentSetupTab.VerifyData()
            offendingTab = Constants.TabPageIndex.FolderTab
            FolderSetupTab.VerifyData()
            offendingTab = Constants.TabPageIndex.SecurityTab
            SecuritySetupTab.VerifyData()
            offendingTab = Constants.TabPageIndex.ImageTab
            ImageSetupTab.VerifyData()
            offendingTab = Constants.TabPageIndex.GeneralTab
            GeneralSetupTab.VerifyData()

        Catch ex As RequiredAttributeMissingException

            ' A missing required column is pointed out only in the document and folder link grids.
            ' For any other tab the message is shown without moving focus.
            If offendingTab = Constants.TabPageIndex.DocumentTab Then
                SetControlFocus(offendingTab, tplDocument, ex.OffendingItemID)
            ElseIf offendingTab = Constants.TabPageIndex.FolderTab Then
                SetControlFocus(offendingTab, tplFolder, ex.OffendingItemID)
            End If
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(My.Resources.Resources.RequiredColumnMissing, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As ReleaseWorkingFolderInvalidException
            ' Each specific exception first switches to the tab that threw and then focuses the
            ' control it concerns. The message box shows the exception message, while the log gets
            ' its Details.
            SetControlFocus(offendingTab, Me.txtWorkingFolder)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As SvrSysFormatException
            SetControlFocus(offendingTab, Me.txtSvrSysFormat)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As MissingImageTypeException
            SetControlFocus(offendingTab, Me.cboImageSetting)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As InvalidDocumentNumberException
            SetControlFocus(offendingTab, Me.kvbVersionByDocNumber)
            Logger.Log(ex.Details, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            ' Any other exception selects the throwing tab, focuses the view-profile rights box,
            ' logs only the message and returns False.
            SetControlFocus(offendingTab, Me.chkRights_ViewProfile)
            Logger.Log(ex.Message, 0, False, Logger.TraceLevel.Error)
            MessageBox.Show(ex.Message, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ' Reached only when all five tabs verified without throwing.
        Return True
    End Function

    Public Sub SaveData()
        ' Tabs are saved in the order they were verified. An exception from one tab's Save
        ' propagates to the caller, and the later tabs are not saved.
        DocumentSetupTab.Save()
        FolderSetupTab.Save()
        SecuritySetupTab.Save()
        ImageSetupTab.Save()
        GeneralSetupTab.Save()
    End Sub

#End Region

#Region "Property"

    ''' <summary>
    ''' Each of these accessors returns Nothing when the dictionary was never built. Otherwise it
    ''' looks up its fixed key, which is present once SetAvaiableTabBackends has run.
    ''' </summary>
    Private ReadOnly Property DocumentSetupTab As DocumentSetup
        Get
            'use this for unit test case
            If m_oTabSetupDictionary Is Nothing Then
                Return Nothing
            End If
            Return m_oTabSetupDictionary(Constants.TabPageIndex.DocumentTab)
        End Get
    End Property

    Private ReadOnly Property FolderSetupTab As FolderSetup
        Get
            'use this for unit test case
            If m_oTabSetupDictionary Is Nothing Then
                Return Nothing
            End If
            Return m_oTabSetupDictionary(Constants.TabPageIndex.FolderTab)
        End Get
    End Property

    Private ReadOnly Property SecuritySetupTab As SecuritySetup
        Get
            'use this for unit test case
            If m_oTabSetupDictionary Is Nothing Then
                Return Nothing
            End If
            Return m_oTabSetupDictionary(Constants.TabPageIndex.SecurityTab)
        End Get
    End Property

    Private ReadOnly Property ImageSetupTab As ImageSetup
        Get
            'use this for unit test case
            If m_oTabSetupDictionary Is Nothing Then
                Return Nothing
            End If
            Return m_oTabSetupDictionary(Constants.TabPageIndex.ImageTab)
        End Get
    End Property

    Private ReadOnly Property GeneralSetupTab As GeneralSetup
        Get
            'use this for unit test case
            If m_oTabSetupDictionary Is Nothing Then
                Return Nothing
            End If
            Return m_oTabSetupDictionary(Constants.TabPageIndex.GeneralTab)
        End Get
    End Property

#End Region

#Region "Control General"

    ''' <summary>
    ''' Any value other than the four named pages selects the general tab.
    ''' </summary>
    Private Sub SetTabFocus(ByVal tabPage As Constants.TabPageIndex)
        If tabPage = Constants.TabPageIndex.DocumentTab Then
            Me.SetupTabControl.SelectedTab = documentTab
        ElseIf tabPage = Constants.TabPageIndex.FolderTab Then
            Me.SetupTabControl.SelectedTab = folderTab
        ElseIf tabPage = Constants.TabPageIndex.SecurityTab Then
            Me.SetupTabControl.SelectedTab = securityTab
        ElseIf tabPage = Constants.TabPageIndex.ImageTab Then
            Me.SetupTabControl.SelectedTab = imageTab
        Else
            Me.SetupTabControl.SelectedTab = generalTab
        End If
    End Sub

    ''' <summary>
    ''' Brings the tab to the front and focuses the control. A text box also gets its whole text
    ''' selected so the user can retype it.
    ''' </summary>
    Private Sub SetControlFocus(ByVal currentTabIndex As Constants.TabPageIndex, ByVal ctl As Control, Optional ByVal destinationID As String = Nothing)
        SetTabFocus(currentTabIndex)
        ctl.Focus()
        If TypeOf ctl Is TextBox Then
            CType(ctl, TextBox).SelectionStart = 0
            CType(ctl, TextBox).SelectionLength = ctl.Text.Length
        End If
        ' When an item ID is given, the control must be a TAPLinks. The assert checks this in
        ' debug builds before the cast, and then the link for that ID receives focus.
        If destinationID <> String.Empty Then
            Debug.Assert(TypeOf ctl Is TAPLinks)
            Dim tapLink As TAPLinks = DirectCast(ctl, TAPLinks)
            tapLink.SetLinkFocus(destinationID)
        End If
    End Sub
#End Region

#Region "Event"

    ''' <summary>
    ''' Registered in SetupForm_Load and removed in SetupForm_FormClosed, so it reports exceptions
    ''' only while the form is open.
    ''' </summary>
    Private Sub FormUnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ProcessUnhandledException(ex)
    End Sub

    Private Sub FormThreadExceptionHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ProcessUnhandledException(e.Exception)
    End Sub

    ''' <summary>
    ''' Shows the resource warning, a blank line and the exception message, then logs the full
    ''' exception text. It clears the OK flag so a pending close goes through the discard prompt
    ''' instead of saving.
    ''' </summary>
    Private Sub ProcessUnhandledException(ByVal ex As Exception)
        Dim sMsg As String
        sMsg = String.Format(My.Resources.Resources.UnhandledExceptionWarning + ControlChars.CrLf + ControlChars.CrLf + "{0}", ex.Message)
        MessageBox.Show(sMsg, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Logger.Log(ex.ToString(), 0, False, Logger.TraceLevel.Error)
        m_bIsOKbuttonClicked = False
    End Sub

#End Region

#Region "Get Help ID"

    ''' <summary>
    ''' Maps the selected page index to its help topic: 0 document, 1 folder, 2 security, 3 image, 4
    ''' general. On the general tab the skip-first-page topic is returned while that box is ticked.
    ''' Any other index falls back to the default topic.
    ''' </summary>
    Protected Friend Overrides Function GetHelpId() As String

        If Me.SetupTabControl.SelectedIndex = 1 Then
            Return "c_foldersettingstab.html"
        ElseIf Me.SetupTabControl.SelectedIndex = 2 Then
            Return "c_securitysettingstab.html"
        ElseIf Me.SetupTabControl.SelectedIndex = 0 Then
            Return "c_documentsettingstab.html"
        ElseIf Me.SetupTabControl.SelectedIndex = 3 Then
            Return "c_imagesettingstab.html"
        ElseIf Me.SetupTabControl.SelectedIndex = 4 Then
            ' IIf evaluates both strings and returns Object, which is converted back to String for
            ' the return value.
            Return IIf(Me.chkSkipFirstPage.Checked = True, "c_skipfirstpagebehavior.html", "c_generalsettingstab.html")
        End If
        Return GetDefaultHelpId()

    End Function

#End Region

#Region "Button Apply"

    ''' <summary>
    ''' Sets the DirtyFlag and also set the Apply button state.
    ''' </summary>
    Public Sub EnableAppyButton()
        ' The flag is set first so that SetApplyButtonState sees the new value.
        m_oSetup.IsDirty = True
        SetApplyButtonState()
    End Sub

    ''' <summary>
    ''' Sets the status of the Apply button.
    ''' </summary>
    Private Sub SetApplyButtonState()
        ' Apply is enabled exactly while the setup has unsaved changes.
        btnApply.Enabled = (m_oSetup.IsDirty = True)
    End Sub

#End Region

#Region "Control"

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ShowHelp()
    End Sub

    ''' <summary>
    ''' Handle connector name text change
    ''' </summary>
    Private Sub txtConnectorName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConnectorName.TextChanged
        Me.EnableAppyButton()
    End Sub

    Private Sub SetupForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closes the profile helper and detaches the global exception handlers added in
        ' SetupForm_Load.
        ProfileHelper.Close()
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf FormUnhandledExceptionHandler
        RemoveHandler Application.ThreadException, AddressOf FormThreadExceptionHandler
    End Sub

    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Hooks both app-domain and UI-thread exception events for the lifetime of the form.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Me.FormUnhandledExceptionHandler
        AddHandler Application.ThreadException, AddressOf Me.FormThreadExceptionHandler
        ' The form opens dirty when the user name or library changed or the document setup reports
        ' a change, so Apply starts enabled in that case.
        m_oSetup.IsDirty = m_oSetup.IsChangedUserNameOrLib Or m_oSetup.DocumentSetup.IsChanged
        m_oSetup.WaitForm.Hide()
        If FolderSetupTab IsNot Nothing Then
            FolderSetupTab.EnableFolderDefControls()
        End If
        SetApplyButtonState()
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' The dirty flag and the recorded version state change only when the save succeeds. After
        ' a failed save, Apply stays enabled.
        If m_oSetup.SaveSetupData() Then
            m_oSetup.IsDirty = False
            ' Remembers which version option was saved. This value is used later when
            ' version-by-document-number is turned off.
            If optVesionDocument.Checked Then
                iVersionState = 0
            ElseIf optExceptionDocument.Checked Then
                iVersionState = 1
            ElseIf optNewDocument.Checked Then
                iVersionState = 2
            End If
            SetApplyButtonState()
        End If
    End Sub

    ''' <summary>
    ''' Only sets the flag. The save itself happens in FormClosing.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'This step is done to avoid repeat the save data twice times
        m_bIsOKbuttonClicked = True
    End Sub

    ''' <summary>
    ''' After OK, the data is saved, and a failed save keeps the form open. Otherwise, if there are
    ''' unsaved changes, the user picks Yes to save (a failed save keeps the form open), No to close
    ''' without saving, or Cancel to stay. A clean form closes without a prompt.
    ''' </summary>
    Private Sub SetupForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_bIsOKbuttonClicked Then
            If Not m_oSetup.SaveSetupData() Then
                ' Cleared so that the next close attempt, without OK pressed again, goes through
                ' the prompt.
                m_bIsOKbuttonClicked = False
                e.Cancel = True
            End If
        Else
            If m_oSetup.IsDirty Then
                Dim Dr As DialogResult = MessageBox.Show(My.Resources.Resources.CancelSave, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                If Dr = DialogResult.Yes Then
                    If Not m_oSetup.SaveSetupData() Then
                        e.Cancel = True
                    End If
                ElseIf Dr = DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any text change in a document link row marks the setup dirty.
    ''' </summary>
    Private Sub documentTAPLinks_RowTextChanged(ByVal row As TAPLinksRow) Handles tplDocument.RowTextChanged
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Ignores re-selecting the same profile and an empty selection. If the grid has linked rows
    ''' the user must confirm, and No restores the previous index without rebinding. Otherwise the
    ''' new index is stored as the previous one before BindingProperties rebinds the tab.
    ''' </summary>
    Private Sub cboDocumentProflie_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDocumentProflie.SelectionChangeCommitted
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If (cboDocumentProflie.SelectedIndex = DocumentSetupTab.ProfileSelectedIndexPrevious) Then Exit Sub
        If cboDocumentProflie.SelectedIndex < 0 Then Exit Sub
        If (tplDocument.HasLinkedRows) Then
            Dim Dr As DialogResult = MessageBox.Show(My.Resources.Resources.ChangeDMProfile, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If Dr = DialogResult.No Then
                ' SelectionChangeCommitted is raised only by user changes, so setting
                ' SelectedIndex here does not re-enter this handler.
                cboDocumentProflie.SelectedIndex = DocumentSetupTab.ProfileSelectedIndexPrevious
                Exit Sub
            End If
        End If
        DocumentSetupTab.ProfileSelectedIndexPrevious = cboDocumentProflie.SelectedIndex
        DocumentSetupTab.BindingProperties()
        EnableAppyButton()
    End Sub

    Private Sub txtRetention_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRetention.TextChanged
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Shared by the three version options. Only the newly checked button marks the setup dirty, so
    ''' one switch, which unchecks one button and checks another, is handled once.
    ''' </summary>
    Private Sub optVesionDocument_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optVesionDocument.CheckedChanged, optNewDocument.CheckedChanged, optExceptionDocument.CheckedChanged
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim rb As RadioButton = DirectCast(sender, RadioButton)
        If rb.Checked = False Then Exit Sub
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Same pattern as the version options: only the newly checked keyword option marks the setup
    ''' dirty.
    ''' </summary>
    Private Sub optNewKeywords_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optNewKeywords.CheckedChanged, optIgnoreKeywords.CheckedChanged
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim rb As RadioButton = DirectCast(sender, RadioButton)
        If rb.Checked = False Then Exit Sub
        EnableAppyButton()
    End Sub

    Private Sub kvbKeyword_KCValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kvbKeyword.KCValueChanged
        If DocumentSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Skips a re-commit of the same image type. Otherwise it stores the new index, empties the
    ''' attachment type list and lets ChangeImageType rebuild that list for the new type.
    ''' </summary>
    Private Sub cboImageSetting_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImageSetting.SelectionChangeCommitted
        If ImageSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If (cboImageSetting.SelectedIndex = ImageSetupTab.ImageTypeSelectedIndexPrevious) Then Exit Sub
        ImageSetupTab.ImageTypeSelectedIndexPrevious = cboImageSetting.SelectedIndex
        Me.cbImageAttachmentSetting.Items.Clear()
        ImageSetupTab.ChangeImageType()
        EnableAppyButton()
    End Sub

    Private Sub cbImageAttachmentSetting_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbImageAttachmentSetting.SelectionChangeCommitted
        If ImageSetupTab Is Nothing Then Exit Sub 'This for unit test case
        ' Only a real change of attachment type is stored and marks the setup dirty.
        If (cbImageAttachmentSetting.SelectedIndex = ImageSetupTab.AttachmentImageTypeSelectedIndexPrevious) Then Exit Sub
        ImageSetupTab.AttachmentImageTypeSelectedIndexPrevious = cbImageAttachmentSetting.SelectedIndex
        EnableAppyButton()
    End Sub

    Private Sub chkSkipFirstPage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSkipFirstPage.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    Private Sub chkSendToRM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSendToRM.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    Private Sub chkGeneralPublish_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGeneralPublish.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()

    End Sub
    Private Sub chkEnableContentSearch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableContentSearch.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub
    ''' <summary>
    ''' Ticking this box records the current version option in iVersionState and calls
    ''' EnabledControl(False, -1) on the document tab. Unticking calls EnabledControl(True,
    ''' iVersionState). For example, with optExceptionDocument checked when the box is ticked,
    ''' iVersionState becomes 1 and unticking calls EnabledControl(True, 1). If nothing was ever
    ''' recorded, -1 is passed.
    ''' </summary>
    Private Sub chkVersionDocByDocNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVersionDocByDocNumber.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        kvbVersionByDocNumber.Enabled = chkVersionDocByDocNumber.Checked
        If chkVersionDocByDocNumber.Checked Then
            If optVesionDocument.Checked Then
                iVersionState = 0
            ElseIf optExceptionDocument.Checked Then
                iVersionState = 1
            ElseIf optNewDocument.Checked Then
                iVersionState = 2
            End If
        End If
        If chkVersionDocByDocNumber.Checked Then
            ' DocumentSetupTab cannot be Nothing here, because every tab property reads the same
            ' dictionary that the GeneralSetupTab guard already checked.
            DocumentSetupTab.EnabledControl(False, -1)
        Else
            DocumentSetupTab.EnabledControl(True, iVersionState)
        End If
        EnableAppyButton()
    End Sub

    Private Sub kvbVersionByDocNumber_KCValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kvbVersionByDocNumber.KCValueChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    Private Sub chkSvrSysDateFormat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSvrSysDateFormat.CheckedChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        ' Ticking fills the format box with the current culture's short date pattern, a space and
        ' the short time pattern, for example "M/d/yyyy h:mm tt" under en-US. Unticking only
        ' disables the box and keeps its text.
        If chkSvrSysDateFormat.Checked Then
            txtSvrSysFormat.Enabled = True
            'Modify IN-XXXX,KE-XXX. This issue will fix with user's locale
            txtSvrSysFormat.Text = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        Else
            txtSvrSysFormat.Enabled = False
        End If
        EnableAppyButton()
    End Sub


    Private Sub txtWorkingFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWorkingFolder.TextChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Opens the folder dialog at the typed folder if it exists, otherwise at the general tab's
    ''' default working folder. Cancel leaves the text and the dirty flag unchanged.
    ''' </summary>
    Private Sub browseWorkingFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browseWorkingFolderButton.Click
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        Using selectReleaseWorkDialog As New FolderBrowserDialog
            With selectReleaseWorkDialog
                If Directory.Exists(txtWorkingFolder.Text) Then
                    .SelectedPath = txtWorkingFolder.Text
                Else
                    .SelectedPath = GeneralSetupTab.GetDefaultReleaseWorkingFolder()
                End If
                .Description = My.Resources.Resources.SelectReleaseWorkingFolder
                If .ShowDialog() = DialogResult.OK Then
                    txtWorkingFolder.Text = .SelectedPath
                    EnableAppyButton()
                End If
            End With
        End Using
    End Sub

    Private Sub txtSvrSysFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSvrSysFormat.TextChanged
        If GeneralSetupTab Is Nothing Then Exit Sub 'This for unit test case
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Double-clicking a user or group adds it to the list of added entries. A double-click with no
    ''' selection is ignored.
    ''' </summary>
    Private Sub lstGroups_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGroups.DoubleClick, lstUsers.DoubleClick
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim lb As ListBox = DirectCast(sender, ListBox)
        If (lb.SelectedIndex < 0) Then Exit Sub
        SecuritySetupTab.AddGroupUserToSelectedItem(lb)
    End Sub

    ''' <summary>
    ''' Keeps at most one of the user and group lists selected: a selection in one list clears the
    ''' other. Add is then enabled only if the chosen item's ID is not yet added, and the added list
    ''' is deselected. The work runs inside the GroupUserAndGroup status block, which Finally closes
    ''' on every path, including the early exit when the selection was cleared.
    ''' </summary>
    Private Sub lstGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGroups.SelectedIndexChanged, lstUsers.SelectedIndexChanged
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim lb As ListBox = DirectCast(sender, ListBox)
        ' Add is disabled when neither list has a selection. The status block below may enable it
        ' again.
        If lstUsers.SelectedIndex < 0 And lstGroups.SelectedIndex < 0 Then
            btnAddUserGroup.Enabled = False
        End If
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        If SecuritySetupTab.StatusIsStartupProcess("GroupUserAndGroup", lb.Name) Then
            Try
                'selected another group just need set selected index lstUsers  bock list group same
                If lb.Name = lstGroups.Name Then
                    If lstUsers.Items.Count > 0 AndAlso lstUsers.SelectedIndex > 0 Then
                        lstUsers.SelectedIndex = 0
                    End If
                    lstUsers.SelectedIndex = -1
                ElseIf lb.Name = lstUsers.Name Then
                    If lstGroups.Items.Count > 0 AndAlso lstGroups.SelectedIndex > 0 Then
                        lstGroups.SelectedIndex = 0
                    End If
                    lstGroups.SelectedIndex = -1
                End If

                If lb.SelectedIndex < 0 Then
                    SecuritySetupTab.StatusForceFinishProcess("GroupUserAndGroup")
                    Exit Sub
                End If
                ' The cast requires the list items to implement IBackendUserGroup, so users and
                ' groups are looked up by ID in the same way.
                Dim itemSelected As IBackendUserGroup = DirectCast(lb.SelectedItem, IBackendUserGroup)
                If Not SecuritySetupTab.IsItemAdded(itemSelected.ID) Then
                    btnAddUserGroup.Enabled = True
                Else
                    btnAddUserGroup.Enabled = False
                End If
                If lstGroupUser.Items.Count > 0 And lstGroupUser.SelectedIndex > 0 Then
                    lstGroupUser.SelectedIndex = 0
                End If
                lstGroupUser.SelectedIndex = -1
            Finally
                SecuritySetupTab.StatusForceFinishProcess("GroupUserAndGroup")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Groups win when both lists have a selection. The selection handler normally leaves only one
    ''' of them selected.
    ''' </summary>
    Private Sub btnAddUserGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddUserGroup.Click
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim activeListbox As ListBox = Nothing

        If (lstGroups.SelectedIndex >= 0) Then
            activeListbox = lstGroups
        ElseIf (lstUsers.SelectedIndex >= 0) Then
            activeListbox = lstUsers
        End If

        If (activeListbox IsNot Nothing) Then
            SecuritySetupTab.AddGroupUserToSelectedItem(activeListbox)
            Me.EnableAppyButton()
        End If
    End Sub

    ''' <summary>
    ''' Runs two status blocks in turn. The first, under GroupUserAndGroup, clears the user and
    ''' group lists when an added entry is selected. The second, under GroupSecurityRight, either
    ''' loads that entry's template and rights and enables their controls, or, with nothing
    ''' selected, disables them and resets the rights template to its default.
    ''' </summary>
    Private Sub lstGroupUser_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGroupUser.SelectedIndexChanged
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        If SecuritySetupTab.StatusIsStartupProcess("GroupUserAndGroup", "UserAndGroupAutomatic") Then
            If (lstGroupUser.SelectedIndex >= 0) Then
                If lstUsers.Items.Count > 0 And lstUsers.SelectedIndex > 0 Then
                    lstUsers.SelectedIndex = 0
                End If
                lstUsers.SelectedIndex = -1
                If lstGroups.Items.Count > 0 And lstGroups.SelectedIndex > 0 Then
                    lstGroups.SelectedIndex = 0
                End If
                lstGroups.SelectedIndex = -1
            End If
            SecuritySetupTab.StatusForceFinishProcess("GroupUserAndGroup")
        End If

        If SecuritySetupTab.StatusIsStartupProcess("GroupSecurityRight", lstGroupUser.Name) Then
            If (lstGroupUser.SelectedIndex >= 0) Then
                SecuritySetupTab.LoadAllFromUserGroup()
                btnRemoveUserGroup.Enabled = True
                gbRightsTemplate.Enabled = True
                gbProfileRights.Enabled = True
            Else
                btnRemoveUserGroup.Enabled = False
                gbRightsTemplate.Enabled = False
                gbProfileRights.Enabled = False
                SecuritySetupTab.RightTemplateDefault()
            End If
            SecuritySetupTab.StatusForceFinishProcess("GroupSecurityRight")
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected added user or group and marks the setup dirty.
    ''' </summary>
    Private Sub lstGroupUser_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGroupUser.DoubleClick
        SecuritySetupTab.RemoveSelectedItemInUserGroup()
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Does nothing while the template group is disabled, for an empty selection, or for a
    ''' re-commit of the current template. Otherwise UpdateAllFromRightTemplate applies the
    ''' template, and only then is the new index stored. All of this runs inside a status block that
    ''' Finally closes.
    ''' </summary>
    Private Sub cboRightsTemplate_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRightsTemplate.SelectionChangeCommitted
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        If (gbRightsTemplate.Enabled = False) Then Exit Sub
        If SecuritySetupTab.StatusIsStartupProcess("GroupSecurityRight", cboRightsTemplate.Name) Then
            Try
                If (cboRightsTemplate.SelectedIndex < 0) Then Exit Sub
                If (cboRightsTemplate.SelectedIndex = SecuritySetupTab.TemplateSelectedIndexPrevious) Then Exit Sub
                Dim template As IBackendRightsTemplate = DirectCast(cboRightsTemplate.SelectedItem, IBackendRightsTemplate)
                SecuritySetupTab.UpdateAllFromRightTemplate()
                Me.EnableAppyButton()
                SecuritySetupTab.TemplateSelectedIndexPrevious = cboRightsTemplate.SelectedIndex
            Finally
                SecuritySetupTab.StatusForceFinishProcess("GroupSecurityRight")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keeps the allow and deny boxes for each right opposite to each other. For example, ticking
    ''' chkRights_Delete sets chkRightsDeny_Delete to False. chkRights_ViewPublishedOnly has no
    ''' partner and goes straight to UpdateAllFromRightProfiles. The partner's CheckedChanged,
    ''' raised by the assignment, re-enters this handler under the same GroupSecurityRight key.
    ''' </summary>
    Private Sub chkRightsCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRightsDeny_Copy.CheckedChanged, chkRightsDeny_ControlAccess.CheckedChanged, chkRightsDeny_Delete.CheckedChanged, chkRightsDeny_EditContent.CheckedChanged, chkRightsDeny_EditProfile.CheckedChanged, chkRightsDeny_RetrieveDocument.CheckedChanged, chkRightsDeny_ViewDocument.CheckedChanged, chkRightsDeny_ViewProfile.CheckedChanged, chkRights_Copy.CheckedChanged, chkRights_ControlAccess.CheckedChanged, chkRights_Delete.CheckedChanged, chkRights_EditContent.CheckedChanged, chkRights_EditProfile.CheckedChanged, chkRights_RetrieveDocument.CheckedChanged, chkRights_ViewDocument.CheckedChanged, chkRights_ViewProfile.CheckedChanged, chkRights_ViewPublishedOnly.CheckedChanged
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        ' Rights changes made while the rights group is disabled are ignored.
        If (gbProfileRights.Enabled = False) Then Exit Sub
        Dim cbk As CheckBox = DirectCast(sender, CheckBox)
        If SecuritySetupTab.StatusIsStartupProcess("GroupSecurityRight", cbk.Name) Then
            Select Case (cbk.Name)
                Case chkRights_ViewProfile.Name
                    chkRightsDeny_ViewProfile.Checked = Not chkRights_ViewProfile.Checked
                Case chkRightsDeny_ViewProfile.Name
                    chkRights_ViewProfile.Checked = Not chkRightsDeny_ViewProfile.Checked
                Case chkRights_EditProfile.Name
                    chkRightsDeny_EditProfile.Checked = Not chkRights_EditProfile.Checked
                Case chkRightsDeny_EditProfile.Name
                    chkRights_EditProfile.Checked = Not chkRightsDeny_EditProfile.Checked
                Case chkRights_ViewDocument.Name
                    chkRightsDeny_ViewDocument.Checked = Not chkRights_ViewDocument.Checked
                Case chkRightsDeny_ViewDocument.Name
                    chkRights_ViewDocument.Checked = Not chkRightsDeny_ViewDocument.Checked
                Case chkRights_RetrieveDocument.Name
                    chkRightsDeny_RetrieveDocument.Checked = Not chkRights_RetrieveDocument.Checked
                Case chkRightsDeny_RetrieveDocument.Name
                    chkRights_RetrieveDocument.Checked = Not chkRightsDeny_RetrieveDocument.Checked
                Case chkRights_EditContent.Name
                    chkRightsDeny_EditContent.Checked = Not chkRights_EditContent.Checked
                Case chkRightsDeny_EditContent.Name
                    chkRights_EditContent.Checked = Not chkRightsDeny_EditContent.Checked
                Case chkRights_Copy.Name
                    chkRightsDeny_Copy.Checked = Not chkRights_Copy.Checked
                Case chkRightsDeny_Copy.Name
                    chkRights_Copy.Checked = Not chkRightsDeny_Copy.Checked
                Case chkRights_Delete.Name
                    chkRightsDeny_Delete.Checked = Not chkRights_Delete.Checked
                Case chkRightsDeny_Delete.Name
                    chkRights_Delete.Checked = Not chkRightsDeny_Delete.Checked
                Case chkRights_ControlAccess.Name
                    chkRightsDeny_ControlAccess.Checked = Not chkRights_ControlAccess.Checked
                Case chkRightsDeny_ControlAccess.Name
                    chkRights_ControlAccess.Checked = Not chkRightsDeny_ControlAccess.Checked
            End Select
            SecuritySetupTab.UpdateAllFromRightProfiles()
            Me.EnableAppyButton()
            SecuritySetupTab.StatusForceFinishProcess("GroupSecurityRight")
        End If
    End Sub

    ''' <summary>
    ''' Switches the active type in the security backend. Then it enables the template, rights and
    ''' remove controls only if the added list has entries after the switch, and marks the setup
    ''' dirty.
    ''' </summary>
    Private Sub optDocumentType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDocumentType.CheckedChanged
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        If SecuritySetupTab.StatusIsStartupProcess("GroupProjectProfile", optDocumentType.Name) Then
            SecuritySetupTab.ChangeActivedType(optDocumentType.Checked)
            'In case Active Type is Doc Type then the Project Profile: True, means groups or users are added to projectprofile
            '                                       Project Profile: False, then groups or users is not.
            If lstGroupUser.Items.Count > 0 Then
                gbRightsTemplate.Enabled = True
                gbProfileRights.Enabled = True
                btnRemoveUserGroup.Enabled = True
            Else
                gbRightsTemplate.Enabled = False
                gbProfileRights.Enabled = False
                btnRemoveUserGroup.Enabled = False
            End If
            Me.EnableAppyButton()
            SecuritySetupTab.StatusForceFinishProcess("GroupProjectProfile")
        End If

    End Sub

    ''' <summary>
    ''' Only warns when no valid user-defined folders exist. The option stays selected, and the
    ''' setup is not marked dirty here.
    ''' </summary>
    Private Sub optUserDefinedType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUserDefinedType.CheckedChanged

        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        If optUserDefinedType.Checked Then
            If Not SecuritySetupTab.IsValidateUserDefinedFolder() Then
                MessageBox.Show(My.Resources.Resources.MSG_NO_USER_DEFINED_FOLDERS, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub btnRemoveUserGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveUserGroup.Click
        If SecuritySetupTab Is Nothing Then Exit Sub 'This for unit test case
        SecuritySetupTab.RemoveSelectedItemInUserGroup()
        EnableAppyButton()
    End Sub

    ''' <summary>
    ''' Browse is disabled while the folder dialog runs and re-enabled in Finally, which also runs
    ''' when the user declines the prompt and Exit Sub leaves early. The prompt appears only when
    ''' the tree already has subfolders, because a new root clears them.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        Try
            btnBrowse.Enabled = False
            Using browseFoldersForm As New BrowseFoldersForm()
                Dim path As String
                If folderTreeView.Subfolders.Nodes.Count > 0 Then
                    Dim Dr As DialogResult = MessageBox.Show(My.Resources.Resources.BrowseToFolder, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                    If Dr <> DialogResult.Yes Then
                        Exit Sub
                    End If
                End If
                path = browseFoldersForm.ShowForm(m_oSetup.Connector, Me)

                If (Not String.IsNullOrEmpty(path)) Then
                    ' Shows the path with backslashes replaced, so "Root\Sub" displays as "Root >
                    ' Sub". The selected root folder object is kept in the Tag.
                    txtRootPath.Text = path.Replace("\", " > ")  'display to the screen
                    Me.txtRootPath.Tag = browseFoldersForm.SelectedRootFolder
                    Me.folderTreeView.Subfolders.Nodes.Clear()
                    ' The tree is enabled only when a non-empty path is displayed.
                    Me.folderTreeView.Enabled = Not String.IsNullOrEmpty(txtRootPath.Text)
                    If FolderSetupTab IsNot Nothing Then
                        FolderSetupTab.EnableFolderDefControls()
                    End If

                    ' The folder link rows are cleared together with the tree nodes.
                    FolderSetupTab.RemoveAllRows()
                    EnableAppyButton()
                End If
            End Using
        Finally
            btnBrowse.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' A profile can be changed only while a subfolder whose Tag is set is selected; otherwise the
    ''' combo reverts to the previous index. With linked rows the change must be confirmed, as on
    ''' the document tab, and the new profile is then bound to the selected node.
    ''' </summary>
    Private Sub cboFolderProfile_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFolderProfile.SelectionChangeCommitted
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If (cboFolderProfile.SelectedIndex = FolderSetupTab.ProfileSelectedIndexPrevious) Then Exit Sub
        If cboFolderProfile.SelectedIndex < 0 Then Exit Sub
        If Not folderTreeView.Subfolders.SelectedNode Is Nothing AndAlso Not folderTreeView.Subfolders.SelectedNode.Tag Is Nothing Then
            If (tplFolder.HasLinkedRows) Then
                Dim Dr As DialogResult = MessageBox.Show(My.Resources.Resources.ChangeDMProfile, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If Dr = DialogResult.No Then
                    cboFolderProfile.SelectedIndex = FolderSetupTab.ProfileSelectedIndexPrevious
                    Exit Sub
                End If
            End If
            FolderSetupTab.ProfileSelectedIndexPrevious = cboFolderProfile.SelectedIndex
            FolderSetupTab.BindingProperties(Me.folderTreeView.Subfolders.SelectedNode)
            EnableAppyButton()
        Else
            cboFolderProfile.SelectedIndex = FolderSetupTab.ProfileSelectedIndexPrevious
        End If
    End Sub

    ''' <summary>
    ''' Inside the FolderTreeAdding status block, adds the new node's folder definition, enables the
    ''' folder controls and marks the setup dirty.
    ''' </summary>
    Private Sub folderTreeView_AddFolderClicked() Handles folderTreeView.AddFolderClicked
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If FolderSetupTab.StatusIsStartupProcess("FolderTreeAdding") Then
            FolderSetupTab.AddNodeToFolderDefinition()
            FolderSetupTab.EnabledControl(True)
            EnableAppyButton()
            FolderSetupTab.StatusForceFinishProcess()
        End If
    End Sub

    ''' <summary>
    ''' Copies the edited link row into the cache for the selected node. With no node selected, the
    ''' edit is not cached and the setup stays clean.
    ''' </summary>
    Private Sub tplFolder_RowTextChanged(ByVal row As TAPLinksRow) Handles tplFolder.RowTextChanged
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If FolderSetupTab.StatusIsStartupProcess("FolderTapLink") Then
            If Not folderTreeView.Subfolders.SelectedNode Is Nothing Then
                FolderSetupTab.UpdateCacheFromTapLinkRow(folderTreeView.Subfolders.SelectedNode, row)
                EnableAppyButton()
            End If
            FolderSetupTab.StatusForceFinishProcess()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The node's profile is applied first. Then the grid is emptied and
    ''' reloaded with blank links for the profile now shown in the combo, and only then filled with
    ''' the node's stored values.
    ''' </summary>
    Private Sub folderTreeView_SubfolderNodeSelected(ByVal nodeSelected As TreeNode) Handles folderTreeView.SubfolderNodeSelected
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If FolderSetupTab.StatusIsStartupProcess("FolderTreeSelecting") Then
            FolderSetupTab.UpdateProfile(nodeSelected)
            FolderSetupTab.RemoveAllRows()
            FolderSetupTab.LoadEmptyFolderTAPLink(CType(cboFolderProfile.SelectedItem, IBackendProfileForm))
            FolderSetupTab.UpdateFolderTapLink(nodeSelected)
            FolderSetupTab.StatusForceFinishProcess()
        End If
    End Sub

    ''' <summary>
    ''' Stores the publish flag for the selected node and marks the setup dirty. Nothing is stored
    ''' while no node is selected.
    ''' </summary>
    Private Sub chkPublic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPublic.CheckedChanged
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If FolderSetupTab.StatusIsStartupProcess("FolderPublish") Then
            If Not folderTreeView.Subfolders.SelectedNode Is Nothing Then
                FolderSetupTab.UpdateCacheFolderPublish(folderTreeView.Subfolders.SelectedNode, chkPublic.Checked)
                EnableAppyButton()
            End If
            FolderSetupTab.StatusForceFinishProcess()
        End If
    End Sub

    ''' <summary>
    ''' Only the newly checked option is handled. The stored value is whether optNewFolder is
    ''' checked, so checking optExceptionFolder stores False.
    ''' </summary>
    Private Sub optNewFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optNewFolder.CheckedChanged, optExceptionFolder.CheckedChanged
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        Dim rb As RadioButton = DirectCast(sender, RadioButton)
        If rb.Checked = False Then Exit Sub
        If FolderSetupTab.StatusIsStartupProcess("FolderCreateOption") Then
            If Not folderTreeView.Subfolders.SelectedNode Is Nothing Then
                FolderSetupTab.UpdateCacheCreateFolderOption(folderTreeView.Subfolders.SelectedNode, optNewFolder.Checked)
                EnableAppyButton()
            End If
            FolderSetupTab.StatusForceFinishProcess()
        End If
    End Sub

    ''' <summary>
    ''' An error while caching the retention text is shown in a message box instead of being
    ''' propagated. Finally then refreshes the folder options from the selected node's folder and
    ''' closes the status block on both paths.
    ''' </summary>
    Private Sub txtFolderRetention_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderRetention.TextChanged
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If FolderSetupTab.StatusIsStartupProcess("FolderRetention") Then
            Try
                Try
                    If Not folderTreeView.Subfolders.SelectedNode Is Nothing Then
                        FolderSetupTab.UpdateCacheFolderRetention(folderTreeView.Subfolders.SelectedNode, txtFolderRetention.Text)
                        EnableAppyButton()
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            Finally
                If Not folderTreeView.Subfolders.SelectedNode Is Nothing Then
                    Dim folder As IBackendFolder = CType(folderTreeView.Subfolders.SelectedNode.Tag, IBackendFolder)
                    FolderSetupTab.UpdateFolderOption(folder)
                End If
                FolderSetupTab.StatusForceFinishProcess()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Does nothing without a selected node. The setup becomes dirty only when DeleteFolder reports
    ''' success, and focus moves to Browse whenever the guards are passed.
    ''' </summary>
    Private Sub folderTreeView_DeleteFolderClicked() Handles folderTreeView.DeleteFolderClicked
        If FolderSetupTab Is Nothing Then Exit Sub 'This for unit test case
        If folderTreeView.Subfolders.SelectedNode Is Nothing Then Exit Sub

        If (FolderSetupTab.StatusIsStartupProcess("FolderTreeRemoving")) Then
            If FolderSetupTab.DeleteFolder(Me.folderTreeView.Subfolders.SelectedNode) Then
                EnableAppyButton()
            End If
            FolderSetupTab.StatusForceFinishProcess()
        End If
        'Set focus on browse after remove
        btnBrowse.Focus()

    End Sub

#End Region

End Class
