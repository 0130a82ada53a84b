<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
    Inherits Galtarix.eDocs.Export.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim nameLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        Me.imageTab = New System.Windows.Forms.TabPage()
        Me.gbExportAttachments = New System.Windows.Forms.GroupBox()
        Me.lblExportAttachmentsImageType = New System.Windows.Forms.Label()
        Me.cbImageAttachmentSetting = New System.Windows.Forms.ComboBox()
        Me.gbExportImage = New System.Windows.Forms.GroupBox()
        Me.lblExportImageType = New System.Windows.Forms.Label()
        Me.cboImageSetting = New System.Windows.Forms.ComboBox()
        Me.txtConnectorName = New System.Windows.Forms.TextBox()
        Me.bindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblDocumentProfile = New System.Windows.Forms.Label()
        Me.generalTab = New System.Windows.Forms.TabPage()
        Me.txtSvrSysFormat = New System.Windows.Forms.TextBox()
        Me.chkSvrSysDateFormat = New System.Windows.Forms.CheckBox()
        Me.kvbVersionByDocNumber = New Galtarix.TAPCommon.TAPControls.KCValueBox()
        Me.chkVersionDocByDocNumber = New System.Windows.Forms.CheckBox()
        Me.chkEnableContentSearch = New System.Windows.Forms.CheckBox()
        Me.chkGeneralPublish = New System.Windows.Forms.CheckBox()
        Me.chkSendToRM = New System.Windows.Forms.CheckBox()
        Me.browseWorkingFolderButton = New System.Windows.Forms.Button()
        Me.txtWorkingFolder = New System.Windows.Forms.TextBox()
        Me.workingFolderLabel = New System.Windows.Forms.Label()
        Me.chkSkipFirstPage = New System.Windows.Forms.CheckBox()
        Me.tplDocument = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.documentTab = New System.Windows.Forms.TabPage()
        Me.cboDocumentProflie = New System.Windows.Forms.ComboBox()
        Me.dsDocumentProfile = New System.Windows.Forms.BindingSource(Me.components)
        Me.gbRetentionOption = New System.Windows.Forms.GroupBox()
        Me.txtRetention = New System.Windows.Forms.TextBox()
        Me.lblRetentionDays = New System.Windows.Forms.Label()
        Me.gbKeywordOption = New System.Windows.Forms.GroupBox()
        Me.optNewKeywords = New System.Windows.Forms.RadioButton()
        Me.optIgnoreKeywords = New System.Windows.Forms.RadioButton()
        Me.kvbKeyword = New Galtarix.TAPCommon.TAPControls.KCValueBox()
        Me.gbDocumentExistOption = New System.Windows.Forms.GroupBox()
        Me.optExceptionDocument = New System.Windows.Forms.RadioButton()
        Me.optNewDocument = New System.Windows.Forms.RadioButton()
        Me.optVesionDocument = New System.Windows.Forms.RadioButton()
        Me.gbDocumentProfileAttributes = New System.Windows.Forms.GroupBox()
        Me.lblAsterisk = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.SetupTabControl = New System.Windows.Forms.TabControl()
        Me.folderTab = New System.Windows.Forms.TabPage()
        Me.gbFolderRetention = New System.Windows.Forms.GroupBox()
        Me.txtFolderRetention = New System.Windows.Forms.TextBox()
        Me.lblFolderRetentionDays = New System.Windows.Forms.Label()
        Me.gbFolderOptions = New System.Windows.Forms.GroupBox()
        Me.optNewFolder = New System.Windows.Forms.RadioButton()
        Me.optExceptionFolder = New System.Windows.Forms.RadioButton()
        Me.gbFolderDMProfile = New System.Windows.Forms.GroupBox()
        Me.lblRequiredLegend = New System.Windows.Forms.Label()
        Me.tplFolder = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.lblFolderProfile = New System.Windows.Forms.Label()
        Me.cboFolderProfile = New System.Windows.Forms.ComboBox()
        Me.dsFolderProfile = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkPublic = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtRootPath = New System.Windows.Forms.TextBox()
        Me.rootDestinationLabel = New System.Windows.Forms.Label()
        Me.folderTreeView = New Galtarix.TAPCommon.TAPControls.TAPFolderDef()
        Me.securityTab = New System.Windows.Forms.TabPage()
        Me.gbRightsTemplate = New System.Windows.Forms.GroupBox()
        Me.cboRightsTemplate = New System.Windows.Forms.ComboBox()
        Me.dsRightTemplate = New System.Windows.Forms.BindingSource(Me.components)
        Me.gbProfileRights = New System.Windows.Forms.GroupBox()
        Me.chkRightsDeny_ViewProfile = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_ControlAccess = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_Delete = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_Copy = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_EditContent = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_RetrieveDocument = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_ViewDocument = New System.Windows.Forms.CheckBox()
        Me.chkRightsDeny_EditProfile = New System.Windows.Forms.CheckBox()
        Me.chkRights_ControlAccess = New System.Windows.Forms.CheckBox()
        Me.chkRights_Delete = New System.Windows.Forms.CheckBox()
        Me.chkRights_Copy = New System.Windows.Forms.CheckBox()
        Me.chkRights_EditContent = New System.Windows.Forms.CheckBox()
        Me.chkRights_RetrieveDocument = New System.Windows.Forms.CheckBox()
        Me.chkRights_ViewDocument = New System.Windows.Forms.CheckBox()
        Me.chkRights_EditProfile = New System.Windows.Forms.CheckBox()
        Me.chkRights_ViewProfile = New System.Windows.Forms.CheckBox()
        Me.chkRights_ViewPublishedOnly = New System.Windows.Forms.CheckBox()
        Me.lblDenyRight = New System.Windows.Forms.Label()
        Me.lblAllowRight = New System.Windows.Forms.Label()
        Me.gbGroupsUsers = New System.Windows.Forms.GroupBox()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.dsUser = New System.Windows.Forms.BindingSource(Me.components)
        Me.lstGroups = New System.Windows.Forms.ListBox()
        Me.dsGroup = New System.Windows.Forms.BindingSource(Me.components)
        Me.lstGroupUser = New System.Windows.Forms.ListBox()
        Me.dsGroupUser = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnAddUserGroup = New System.Windows.Forms.Button()
        Me.btnRemoveUserGroup = New System.Windows.Forms.Button()
        Me.lblUsers = New System.Windows.Forms.Label()
        Me.lblGroupsUsers = New System.Windows.Forms.Label()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.gbType = New System.Windows.Forms.GroupBox()
        Me.optUserDefinedType = New System.Windows.Forms.RadioButton()
        Me.optDocumentType = New System.Windows.Forms.RadioButton()
        nameLabel = New System.Windows.Forms.Label()
        Me.imageTab.SuspendLayout()
        Me.gbExportAttachments.SuspendLayout()
        Me.gbExportImage.SuspendLayout()
        CType(Me.bindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.generalTab.SuspendLayout()
        Me.documentTab.SuspendLayout()
        CType(Me.dsDocumentProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRetentionOption.SuspendLayout()
        Me.gbKeywordOption.SuspendLayout()
        Me.gbDocumentExistOption.SuspendLayout()
        Me.gbDocumentProfileAttributes.SuspendLayout()
        Me.SetupTabControl.SuspendLayout()
        Me.folderTab.SuspendLayout()
        Me.gbFolderRetention.SuspendLayout()
        Me.gbFolderOptions.SuspendLayout()
        Me.gbFolderDMProfile.SuspendLayout()
        CType(Me.dsFolderProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.securityTab.SuspendLayout()
        Me.gbRightsTemplate.SuspendLayout()
        CType(Me.dsRightTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbProfileRights.SuspendLayout()
        Me.gbGroupsUsers.SuspendLayout()
        CType(Me.dsUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsGroupUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbType.SuspendLayout()
        Me.SuspendLayout()
        '
        'nameLabel
        '
        resources.ApplyResources(nameLabel, "nameLabel")
        nameLabel.Name = "nameLabel"
        '
        'imageTab
        '
        Me.imageTab.Controls.Add(Me.gbExportAttachments)
        Me.imageTab.Controls.Add(Me.gbExportImage)
        resources.ApplyResources(Me.imageTab, "imageTab")
        Me.imageTab.Name = "imageTab"
        Me.imageTab.UseVisualStyleBackColor = True
        '
        'gbExportAttachments
        '
        Me.gbExportAttachments.Controls.Add(Me.lblExportAttachmentsImageType)
        Me.gbExportAttachments.Controls.Add(Me.cbImageAttachmentSetting)
        resources.ApplyResources(Me.gbExportAttachments, "gbExportAttachments")
        Me.gbExportAttachments.Name = "gbExportAttachments"
        Me.gbExportAttachments.TabStop = False
        '
        'lblExportAttachmentsImageType
        '
        resources.ApplyResources(Me.lblExportAttachmentsImageType, "lblExportAttachmentsImageType")
        Me.lblExportAttachmentsImageType.Name = "lblExportAttachmentsImageType"
        '
        'cbImageAttachmentSetting
        '
        Me.cbImageAttachmentSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbImageAttachmentSetting.FormattingEnabled = True
        resources.ApplyResources(Me.cbImageAttachmentSetting, "cbImageAttachmentSetting")
        Me.cbImageAttachmentSetting.Name = "cbImageAttachmentSetting"
        '
        'gbExportImage
        '
        Me.gbExportImage.Controls.Add(Me.lblExportImageType)
        Me.gbExportImage.Controls.Add(Me.cboImageSetting)
        resources.ApplyResources(Me.gbExportImage, "gbExportImage")
        Me.gbExportImage.Name = "gbExportImage"
        Me.gbExportImage.TabStop = False
        '
        'lblExportImageType
        '
        resources.ApplyResources(Me.lblExportImageType, "lblExportImageType")
        Me.lblExportImageType.Name = "lblExportImageType"
        '
        'cboImageSetting
        '
        Me.cboImageSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImageSetting.FormattingEnabled = True
        resources.ApplyResources(Me.cboImageSetting, "cboImageSetting")
        Me.cboImageSetting.Name = "cboImageSetting"
        '
        'txtConnectorName
        '
        resources.ApplyResources(Me.txtConnectorName, "txtConnectorName")
        Me.txtConnectorName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bindingSource, "Name", True))
        Me.txtConnectorName.Name = "txtConnectorName"
        '
        'bindingSource
        '
        Me.bindingSource.DataSource = GetType(Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet)
        '
        'lblDocumentProfile
        '
        resources.ApplyResources(Me.lblDocumentProfile, "lblDocumentProfile")
        Me.lblDocumentProfile.Name = "lblDocumentProfile"
        '
        'generalTab
        '
        Me.generalTab.Controls.Add(Me.txtSvrSysFormat)
        Me.generalTab.Controls.Add(Me.chkSvrSysDateFormat)
        Me.generalTab.Controls.Add(Me.kvbVersionByDocNumber)
        Me.generalTab.Controls.Add(Me.chkVersionDocByDocNumber)
        Me.generalTab.Controls.Add(Me.chkEnableContentSearch)
        Me.generalTab.Controls.Add(Me.chkGeneralPublish)
        Me.generalTab.Controls.Add(Me.chkSendToRM)
        Me.generalTab.Controls.Add(Me.browseWorkingFolderButton)
        Me.generalTab.Controls.Add(Me.txtWorkingFolder)
        Me.generalTab.Controls.Add(Me.workingFolderLabel)
        Me.generalTab.Controls.Add(Me.chkSkipFirstPage)
        resources.ApplyResources(Me.generalTab, "generalTab")
        Me.generalTab.Name = "generalTab"
        Me.generalTab.UseVisualStyleBackColor = True
        '
        'txtSvrSysFormat
        '
        resources.ApplyResources(Me.txtSvrSysFormat, "txtSvrSysFormat")
        Me.txtSvrSysFormat.Name = "txtSvrSysFormat"
        '
        'chkSvrSysDateFormat
        '
        resources.ApplyResources(Me.chkSvrSysDateFormat, "chkSvrSysDateFormat")
        Me.chkSvrSysDateFormat.Name = "chkSvrSysDateFormat"
        Me.chkSvrSysDateFormat.UseVisualStyleBackColor = True
        '
        'kvbVersionByDocNumber
        '
        resources.ApplyResources(Me.kvbVersionByDocNumber, "kvbVersionByDocNumber")
        Me.kvbVersionByDocNumber.Name = "kvbVersionByDocNumber"
        '
        'chkVersionDocByDocNumber
        '
        resources.ApplyResources(Me.chkVersionDocByDocNumber, "chkVersionDocByDocNumber")
        Me.chkVersionDocByDocNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkVersionDocByDocNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVersionDocByDocNumber.Name = "chkVersionDocByDocNumber"
        Me.chkVersionDocByDocNumber.UseVisualStyleBackColor = False
        '
        'chkEnableContentSearch
        '
        resources.ApplyResources(Me.chkEnableContentSearch, "chkEnableContentSearch")
        Me.chkEnableContentSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableContentSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableContentSearch.Name = "chkEnableContentSearch"
        Me.chkEnableContentSearch.UseVisualStyleBackColor = False
        '
        'chkGeneralPublish
        '
        resources.ApplyResources(Me.chkGeneralPublish, "chkGeneralPublish")
        Me.chkGeneralPublish.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkGeneralPublish.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeneralPublish.Name = "chkGeneralPublish"
        Me.chkGeneralPublish.UseVisualStyleBackColor = False
        '
        'chkSendToRM
        '
        resources.ApplyResources(Me.chkSendToRM, "chkSendToRM")
        Me.chkSendToRM.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSendToRM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSendToRM.Name = "chkSendToRM"
        Me.chkSendToRM.UseVisualStyleBackColor = False
        '
        'browseWorkingFolderButton
        '
        resources.ApplyResources(Me.browseWorkingFolderButton, "browseWorkingFolderButton")
        Me.browseWorkingFolderButton.Name = "browseWorkingFolderButton"
        Me.browseWorkingFolderButton.UseVisualStyleBackColor = True
        '
        'txtWorkingFolder
        '
        resources.ApplyResources(Me.txtWorkingFolder, "txtWorkingFolder")
        Me.txtWorkingFolder.Name = "txtWorkingFolder"
        '
        'workingFolderLabel
        '
        resources.ApplyResources(Me.workingFolderLabel, "workingFolderLabel")
        Me.workingFolderLabel.Name = "workingFolderLabel"
        '
        'chkSkipFirstPage
        '
        resources.ApplyResources(Me.chkSkipFirstPage, "chkSkipFirstPage")
        Me.chkSkipFirstPage.Name = "chkSkipFirstPage"
        Me.chkSkipFirstPage.UseVisualStyleBackColor = True
        '
        'tplDocument
        '
        resources.ApplyResources(Me.tplDocument, "tplDocument")
        Me.tplDocument.CustomMenuCaption = "Custom Constants"
        Me.tplDocument.CustomMenuItems = Nothing
        Me.tplDocument.DestinationHeadingText = ""
        Me.tplDocument.MaxEditTextLength = 254
        Me.tplDocument.Name = "tplDocument"
        Me.tplDocument.RequiredAttributePrefix = "*"
        Me.tplDocument.SourceHeadingText = ""
        Me.tplDocument.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'documentTab
        '
        Me.documentTab.Controls.Add(Me.cboDocumentProflie)
        Me.documentTab.Controls.Add(Me.gbRetentionOption)
        Me.documentTab.Controls.Add(Me.gbKeywordOption)
        Me.documentTab.Controls.Add(Me.gbDocumentExistOption)
        Me.documentTab.Controls.Add(Me.gbDocumentProfileAttributes)
        Me.documentTab.Controls.Add(Me.lblDocumentProfile)
        resources.ApplyResources(Me.documentTab, "documentTab")
        Me.documentTab.Name = "documentTab"
        Me.documentTab.UseVisualStyleBackColor = True
        '
        'cboDocumentProflie
        '
        Me.cboDocumentProflie.DataSource = Me.dsDocumentProfile
        Me.cboDocumentProflie.DisplayMember = "Name"
        Me.cboDocumentProflie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocumentProflie.FormattingEnabled = True
        resources.ApplyResources(Me.cboDocumentProflie, "cboDocumentProflie")
        Me.cboDocumentProflie.Name = "cboDocumentProflie"
        '
        'dsDocumentProfile
        '
        Me.dsDocumentProfile.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendProfileForm)
        '
        'gbRetentionOption
        '
        Me.gbRetentionOption.Controls.Add(Me.txtRetention)
        Me.gbRetentionOption.Controls.Add(Me.lblRetentionDays)
        resources.ApplyResources(Me.gbRetentionOption, "gbRetentionOption")
        Me.gbRetentionOption.Name = "gbRetentionOption"
        Me.gbRetentionOption.TabStop = False
        '
        'txtRetention
        '
        Me.txtRetention.AcceptsReturn = True
        Me.txtRetention.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtRetention, "txtRetention")
        Me.txtRetention.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRetention.Name = "txtRetention"
        '
        'lblRetentionDays
        '
        Me.lblRetentionDays.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblRetentionDays, "lblRetentionDays")
        Me.lblRetentionDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRetentionDays.Name = "lblRetentionDays"
        '
        'gbKeywordOption
        '
        Me.gbKeywordOption.Controls.Add(Me.optNewKeywords)
        Me.gbKeywordOption.Controls.Add(Me.optIgnoreKeywords)
        Me.gbKeywordOption.Controls.Add(Me.kvbKeyword)
        resources.ApplyResources(Me.gbKeywordOption, "gbKeywordOption")
        Me.gbKeywordOption.Name = "gbKeywordOption"
        Me.gbKeywordOption.TabStop = False
        '
        'optNewKeywords
        '
        Me.optNewKeywords.Checked = True
        Me.optNewKeywords.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optNewKeywords, "optNewKeywords")
        Me.optNewKeywords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNewKeywords.Name = "optNewKeywords"
        Me.optNewKeywords.TabStop = True
        Me.optNewKeywords.UseVisualStyleBackColor = False
        '
        'optIgnoreKeywords
        '
        Me.optIgnoreKeywords.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optIgnoreKeywords, "optIgnoreKeywords")
        Me.optIgnoreKeywords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIgnoreKeywords.Name = "optIgnoreKeywords"
        Me.optIgnoreKeywords.TabStop = True
        Me.optIgnoreKeywords.UseVisualStyleBackColor = False
        '
        'kvbKeyword
        '
        resources.ApplyResources(Me.kvbKeyword, "kvbKeyword")
        Me.kvbKeyword.Name = "kvbKeyword"
        '
        'gbDocumentExistOption
        '
        Me.gbDocumentExistOption.Controls.Add(Me.optExceptionDocument)
        Me.gbDocumentExistOption.Controls.Add(Me.optNewDocument)
        Me.gbDocumentExistOption.Controls.Add(Me.optVesionDocument)
        resources.ApplyResources(Me.gbDocumentExistOption, "gbDocumentExistOption")
        Me.gbDocumentExistOption.Name = "gbDocumentExistOption"
        Me.gbDocumentExistOption.TabStop = False
        '
        'optExceptionDocument
        '
        resources.ApplyResources(Me.optExceptionDocument, "optExceptionDocument")
        Me.optExceptionDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.optExceptionDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExceptionDocument.Name = "optExceptionDocument"
        Me.optExceptionDocument.TabStop = True
        Me.optExceptionDocument.UseVisualStyleBackColor = False
        '
        'optNewDocument
        '
        resources.ApplyResources(Me.optNewDocument, "optNewDocument")
        Me.optNewDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.optNewDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNewDocument.Name = "optNewDocument"
        Me.optNewDocument.TabStop = True
        Me.optNewDocument.UseVisualStyleBackColor = False
        '
        'optVesionDocument
        '
        resources.ApplyResources(Me.optVesionDocument, "optVesionDocument")
        Me.optVesionDocument.Checked = True
        Me.optVesionDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVesionDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVesionDocument.Name = "optVesionDocument"
        Me.optVesionDocument.TabStop = True
        Me.optVesionDocument.UseVisualStyleBackColor = False
        '
        'gbDocumentProfileAttributes
        '
        Me.gbDocumentProfileAttributes.Controls.Add(Me.lblAsterisk)
        Me.gbDocumentProfileAttributes.Controls.Add(Me.tplDocument)
        resources.ApplyResources(Me.gbDocumentProfileAttributes, "gbDocumentProfileAttributes")
        Me.gbDocumentProfileAttributes.Name = "gbDocumentProfileAttributes"
        Me.gbDocumentProfileAttributes.TabStop = False
        '
        'lblAsterisk
        '
        resources.ApplyResources(Me.lblAsterisk, "lblAsterisk")
        Me.lblAsterisk.BackColor = System.Drawing.Color.Transparent
        Me.lblAsterisk.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAsterisk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAsterisk.Name = "lblAsterisk"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'SetupTabControl
        '
        Me.SetupTabControl.Controls.Add(Me.documentTab)
        Me.SetupTabControl.Controls.Add(Me.folderTab)
        Me.SetupTabControl.Controls.Add(Me.securityTab)
        Me.SetupTabControl.Controls.Add(Me.imageTab)
        Me.SetupTabControl.Controls.Add(Me.generalTab)
        resources.ApplyResources(Me.SetupTabControl, "SetupTabControl")
        Me.SetupTabControl.Name = "SetupTabControl"
        Me.SetupTabControl.SelectedIndex = 0
        '
        'folderTab
        '
        Me.folderTab.Controls.Add(Me.gbFolderRetention)
        Me.folderTab.Controls.Add(Me.gbFolderOptions)
        Me.folderTab.Controls.Add(Me.gbFolderDMProfile)
        Me.folderTab.Controls.Add(Me.lblFolderProfile)
        Me.folderTab.Controls.Add(Me.cboFolderProfile)
        Me.folderTab.Controls.Add(Me.chkPublic)
        Me.folderTab.Controls.Add(Me.btnBrowse)
        Me.folderTab.Controls.Add(Me.txtRootPath)
        Me.folderTab.Controls.Add(Me.rootDestinationLabel)
        Me.folderTab.Controls.Add(Me.folderTreeView)
        resources.ApplyResources(Me.folderTab, "folderTab")
        Me.folderTab.Name = "folderTab"
        Me.folderTab.UseVisualStyleBackColor = True
        '
        'gbFolderRetention
        '
        Me.gbFolderRetention.Controls.Add(Me.txtFolderRetention)
        Me.gbFolderRetention.Controls.Add(Me.lblFolderRetentionDays)
        resources.ApplyResources(Me.gbFolderRetention, "gbFolderRetention")
        Me.gbFolderRetention.Name = "gbFolderRetention"
        Me.gbFolderRetention.TabStop = False
        '
        'txtFolderRetention
        '
        Me.txtFolderRetention.AcceptsReturn = True
        Me.txtFolderRetention.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolderRetention.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtFolderRetention, "txtFolderRetention")
        Me.txtFolderRetention.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolderRetention.Name = "txtFolderRetention"
        '
        'lblFolderRetentionDays
        '
        Me.lblFolderRetentionDays.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblFolderRetentionDays, "lblFolderRetentionDays")
        Me.lblFolderRetentionDays.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolderRetentionDays.Name = "lblFolderRetentionDays"
        '
        'gbFolderOptions
        '
        Me.gbFolderOptions.Controls.Add(Me.optNewFolder)
        Me.gbFolderOptions.Controls.Add(Me.optExceptionFolder)
        resources.ApplyResources(Me.gbFolderOptions, "gbFolderOptions")
        Me.gbFolderOptions.Name = "gbFolderOptions"
        Me.gbFolderOptions.TabStop = False
        '
        'optNewFolder
        '
        Me.optNewFolder.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optNewFolder, "optNewFolder")
        Me.optNewFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNewFolder.Name = "optNewFolder"
        Me.optNewFolder.UseVisualStyleBackColor = False
        '
        'optExceptionFolder
        '
        Me.optExceptionFolder.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optExceptionFolder, "optExceptionFolder")
        Me.optExceptionFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExceptionFolder.Name = "optExceptionFolder"
        Me.optExceptionFolder.UseVisualStyleBackColor = False
        '
        'gbFolderDMProfile
        '
        Me.gbFolderDMProfile.Controls.Add(Me.lblRequiredLegend)
        Me.gbFolderDMProfile.Controls.Add(Me.tplFolder)
        resources.ApplyResources(Me.gbFolderDMProfile, "gbFolderDMProfile")
        Me.gbFolderDMProfile.Name = "gbFolderDMProfile"
        Me.gbFolderDMProfile.TabStop = False
        '
        'lblRequiredLegend
        '
        resources.ApplyResources(Me.lblRequiredLegend, "lblRequiredLegend")
        Me.lblRequiredLegend.BackColor = System.Drawing.Color.Transparent
        Me.lblRequiredLegend.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRequiredLegend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRequiredLegend.Name = "lblRequiredLegend"
        '
        'tplFolder
        '
        resources.ApplyResources(Me.tplFolder, "tplFolder")
        Me.tplFolder.CustomMenuCaption = "Custom Constants"
        Me.tplFolder.CustomMenuItems = Nothing
        Me.tplFolder.DestinationHeadingText = ""
        Me.tplFolder.MaxEditTextLength = 254
        Me.tplFolder.Name = "tplFolder"
        Me.tplFolder.RequiredAttributePrefix = "*"
        Me.tplFolder.SourceHeadingText = ""
        Me.tplFolder.TabStop = False
        '
        'lblFolderProfile
        '
        Me.lblFolderProfile.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblFolderProfile, "lblFolderProfile")
        Me.lblFolderProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolderProfile.Name = "lblFolderProfile"
        '
        'cboFolderProfile
        '
        Me.cboFolderProfile.BackColor = System.Drawing.SystemColors.Window
        Me.cboFolderProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFolderProfile.DataSource = Me.dsFolderProfile
        Me.cboFolderProfile.DisplayMember = "Name"
        Me.cboFolderProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFolderProfile, "cboFolderProfile")
        Me.cboFolderProfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFolderProfile.Name = "cboFolderProfile"
        '
        'dsFolderProfile
        '
        Me.dsFolderProfile.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendFolder)
        '
        'chkPublic
        '
        resources.ApplyResources(Me.chkPublic, "chkPublic")
        Me.chkPublic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPublic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPublic.Name = "chkPublic"
        Me.chkPublic.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtRootPath
        '
        resources.ApplyResources(Me.txtRootPath, "txtRootPath")
        Me.txtRootPath.Name = "txtRootPath"
        Me.txtRootPath.ReadOnly = True
        Me.txtRootPath.TabStop = False
        '
        'rootDestinationLabel
        '
        resources.ApplyResources(Me.rootDestinationLabel, "rootDestinationLabel")
        Me.rootDestinationLabel.Name = "rootDestinationLabel"
        '
        'folderTreeView
        '
        resources.ApplyResources(Me.folderTreeView, "folderTreeView")
        Me.folderTreeView.Name = "folderTreeView"
        '
        'securityTab
        '
        Me.securityTab.Controls.Add(Me.gbRightsTemplate)
        Me.securityTab.Controls.Add(Me.gbProfileRights)
        Me.securityTab.Controls.Add(Me.gbGroupsUsers)
        Me.securityTab.Controls.Add(Me.gbType)
        resources.ApplyResources(Me.securityTab, "securityTab")
        Me.securityTab.Name = "securityTab"
        Me.securityTab.UseVisualStyleBackColor = True
        '
        'gbRightsTemplate
        '
        Me.gbRightsTemplate.Controls.Add(Me.cboRightsTemplate)
        resources.ApplyResources(Me.gbRightsTemplate, "gbRightsTemplate")
        Me.gbRightsTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbRightsTemplate.Name = "gbRightsTemplate"
        Me.gbRightsTemplate.TabStop = False
        '
        'cboRightsTemplate
        '
        Me.cboRightsTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRightsTemplate.DataSource = Me.dsRightTemplate
        Me.cboRightsTemplate.DisplayMember = "Description"
        Me.cboRightsTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboRightsTemplate, "cboRightsTemplate")
        Me.cboRightsTemplate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRightsTemplate.Name = "cboRightsTemplate"
        '
        'dsRightTemplate
        '
        Me.dsRightTemplate.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendRightsTemplate)
        '
        'gbProfileRights
        '
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_ViewProfile)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_ControlAccess)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_Delete)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_Copy)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_EditContent)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_RetrieveDocument)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_ViewDocument)
        Me.gbProfileRights.Controls.Add(Me.chkRightsDeny_EditProfile)
        Me.gbProfileRights.Controls.Add(Me.chkRights_ControlAccess)
        Me.gbProfileRights.Controls.Add(Me.chkRights_Delete)
        Me.gbProfileRights.Controls.Add(Me.chkRights_Copy)
        Me.gbProfileRights.Controls.Add(Me.chkRights_EditContent)
        Me.gbProfileRights.Controls.Add(Me.chkRights_RetrieveDocument)
        Me.gbProfileRights.Controls.Add(Me.chkRights_ViewDocument)
        Me.gbProfileRights.Controls.Add(Me.chkRights_EditProfile)
        Me.gbProfileRights.Controls.Add(Me.chkRights_ViewProfile)
        Me.gbProfileRights.Controls.Add(Me.chkRights_ViewPublishedOnly)
        Me.gbProfileRights.Controls.Add(Me.lblDenyRight)
        Me.gbProfileRights.Controls.Add(Me.lblAllowRight)
        resources.ApplyResources(Me.gbProfileRights, "gbProfileRights")
        Me.gbProfileRights.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbProfileRights.Name = "gbProfileRights"
        Me.gbProfileRights.TabStop = False
        '
        'chkRightsDeny_ViewProfile
        '
        Me.chkRightsDeny_ViewProfile.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_ViewProfile, "chkRightsDeny_ViewProfile")
        Me.chkRightsDeny_ViewProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_ViewProfile.Name = "chkRightsDeny_ViewProfile"
        Me.chkRightsDeny_ViewProfile.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_ControlAccess
        '
        Me.chkRightsDeny_ControlAccess.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_ControlAccess, "chkRightsDeny_ControlAccess")
        Me.chkRightsDeny_ControlAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_ControlAccess.Name = "chkRightsDeny_ControlAccess"
        Me.chkRightsDeny_ControlAccess.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_Delete
        '
        Me.chkRightsDeny_Delete.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_Delete, "chkRightsDeny_Delete")
        Me.chkRightsDeny_Delete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_Delete.Name = "chkRightsDeny_Delete"
        Me.chkRightsDeny_Delete.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_Copy
        '
        Me.chkRightsDeny_Copy.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_Copy, "chkRightsDeny_Copy")
        Me.chkRightsDeny_Copy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_Copy.Name = "chkRightsDeny_Copy"
        Me.chkRightsDeny_Copy.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_EditContent
        '
        Me.chkRightsDeny_EditContent.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_EditContent, "chkRightsDeny_EditContent")
        Me.chkRightsDeny_EditContent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_EditContent.Name = "chkRightsDeny_EditContent"
        Me.chkRightsDeny_EditContent.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_RetrieveDocument
        '
        Me.chkRightsDeny_RetrieveDocument.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_RetrieveDocument, "chkRightsDeny_RetrieveDocument")
        Me.chkRightsDeny_RetrieveDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_RetrieveDocument.Name = "chkRightsDeny_RetrieveDocument"
        Me.chkRightsDeny_RetrieveDocument.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_ViewDocument
        '
        Me.chkRightsDeny_ViewDocument.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_ViewDocument, "chkRightsDeny_ViewDocument")
        Me.chkRightsDeny_ViewDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_ViewDocument.Name = "chkRightsDeny_ViewDocument"
        Me.chkRightsDeny_ViewDocument.UseVisualStyleBackColor = False
        '
        'chkRightsDeny_EditProfile
        '
        Me.chkRightsDeny_EditProfile.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRightsDeny_EditProfile, "chkRightsDeny_EditProfile")
        Me.chkRightsDeny_EditProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightsDeny_EditProfile.Name = "chkRightsDeny_EditProfile"
        Me.chkRightsDeny_EditProfile.UseVisualStyleBackColor = False
        '
        'chkRights_ControlAccess
        '
        resources.ApplyResources(Me.chkRights_ControlAccess, "chkRights_ControlAccess")
        Me.chkRights_ControlAccess.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_ControlAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_ControlAccess.Name = "chkRights_ControlAccess"
        Me.chkRights_ControlAccess.UseVisualStyleBackColor = False
        '
        'chkRights_Delete
        '
        resources.ApplyResources(Me.chkRights_Delete, "chkRights_Delete")
        Me.chkRights_Delete.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_Delete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_Delete.Name = "chkRights_Delete"
        Me.chkRights_Delete.UseVisualStyleBackColor = False
        '
        'chkRights_Copy
        '
        resources.ApplyResources(Me.chkRights_Copy, "chkRights_Copy")
        Me.chkRights_Copy.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_Copy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_Copy.Name = "chkRights_Copy"
        Me.chkRights_Copy.UseVisualStyleBackColor = False
        '
        'chkRights_EditContent
        '
        resources.ApplyResources(Me.chkRights_EditContent, "chkRights_EditContent")
        Me.chkRights_EditContent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_EditContent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_EditContent.Name = "chkRights_EditContent"
        Me.chkRights_EditContent.UseVisualStyleBackColor = False
        '
        'chkRights_RetrieveDocument
        '
        resources.ApplyResources(Me.chkRights_RetrieveDocument, "chkRights_RetrieveDocument")
        Me.chkRights_RetrieveDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_RetrieveDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_RetrieveDocument.Name = "chkRights_RetrieveDocument"
        Me.chkRights_RetrieveDocument.UseVisualStyleBackColor = False
        '
        'chkRights_ViewDocument
        '
        resources.ApplyResources(Me.chkRights_ViewDocument, "chkRights_ViewDocument")
        Me.chkRights_ViewDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_ViewDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_ViewDocument.Name = "chkRights_ViewDocument"
        Me.chkRights_ViewDocument.UseVisualStyleBackColor = False
        '
        'chkRights_EditProfile
        '
        resources.ApplyResources(Me.chkRights_EditProfile, "chkRights_EditProfile")
        Me.chkRights_EditProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_EditProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_EditProfile.Name = "chkRights_EditProfile"
        Me.chkRights_EditProfile.UseVisualStyleBackColor = False
        '
        'chkRights_ViewProfile
        '
        resources.ApplyResources(Me.chkRights_ViewProfile, "chkRights_ViewProfile")
        Me.chkRights_ViewProfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRights_ViewProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_ViewProfile.Name = "chkRights_ViewProfile"
        Me.chkRights_ViewProfile.UseVisualStyleBackColor = False
        '
        'chkRights_ViewPublishedOnly
        '
        Me.chkRights_ViewPublishedOnly.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkRights_ViewPublishedOnly, "chkRights_ViewPublishedOnly")
        Me.chkRights_ViewPublishedOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRights_ViewPublishedOnly.Name = "chkRights_ViewPublishedOnly"
        Me.chkRights_ViewPublishedOnly.UseVisualStyleBackColor = False
        '
        'lblDenyRight
        '
        resources.ApplyResources(Me.lblDenyRight, "lblDenyRight")
        Me.lblDenyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDenyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDenyRight.Name = "lblDenyRight"
        '
        'lblAllowRight
        '
        resources.ApplyResources(Me.lblAllowRight, "lblAllowRight")
        Me.lblAllowRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAllowRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAllowRight.Name = "lblAllowRight"
        '
        'gbGroupsUsers
        '
        Me.gbGroupsUsers.Controls.Add(Me.lstUsers)
        Me.gbGroupsUsers.Controls.Add(Me.lstGroups)
        Me.gbGroupsUsers.Controls.Add(Me.lstGroupUser)
        Me.gbGroupsUsers.Controls.Add(Me.btnAddUserGroup)
        Me.gbGroupsUsers.Controls.Add(Me.btnRemoveUserGroup)
        Me.gbGroupsUsers.Controls.Add(Me.lblUsers)
        Me.gbGroupsUsers.Controls.Add(Me.lblGroupsUsers)
        Me.gbGroupsUsers.Controls.Add(Me.lblGroups)
        resources.ApplyResources(Me.gbGroupsUsers, "gbGroupsUsers")
        Me.gbGroupsUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbGroupsUsers.Name = "gbGroupsUsers"
        Me.gbGroupsUsers.TabStop = False
        '
        'lstUsers
        '
        Me.lstUsers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstUsers.DataSource = Me.dsUser
        Me.lstUsers.DisplayMember = "UserName"
        resources.ApplyResources(Me.lstUsers, "lstUsers")
        Me.lstUsers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstUsers.Name = "lstUsers"
        '
        'dsUser
        '
        Me.dsUser.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendUser)
        '
        'lstGroups
        '
        Me.lstGroups.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstGroups.DataSource = Me.dsGroup
        Me.lstGroups.DisplayMember = "GroupName"
        resources.ApplyResources(Me.lstGroups, "lstGroups")
        Me.lstGroups.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstGroups.Name = "lstGroups"
        '
        'dsGroup
        '
        Me.dsGroup.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendGroup)
        '
        'lstGroupUser
        '
        Me.lstGroupUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstGroupUser.DataSource = Me.dsGroupUser
        Me.lstGroupUser.DisplayMember = "DisplayName"
        resources.ApplyResources(Me.lstGroupUser, "lstGroupUser")
        Me.lstGroupUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstGroupUser.Name = "lstGroupUser"
        '
        'dsGroupUser
        '
        Me.dsGroupUser.DataSource = GetType(Galtarix.eDocs.ConnectorInterface.IBackendSecurity)
        '
        'btnAddUserGroup
        '
        Me.btnAddUserGroup.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnAddUserGroup, "btnAddUserGroup")
        Me.btnAddUserGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddUserGroup.Name = "btnAddUserGroup"
        Me.btnAddUserGroup.UseVisualStyleBackColor = False
        '
        'btnRemoveUserGroup
        '
        Me.btnRemoveUserGroup.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.btnRemoveUserGroup, "btnRemoveUserGroup")
        Me.btnRemoveUserGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveUserGroup.Name = "btnRemoveUserGroup"
        Me.btnRemoveUserGroup.UseVisualStyleBackColor = False
        '
        'lblUsers
        '
        Me.lblUsers.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblUsers, "lblUsers")
        Me.lblUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsers.Name = "lblUsers"
        '
        'lblGroupsUsers
        '
        Me.lblGroupsUsers.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblGroupsUsers, "lblGroupsUsers")
        Me.lblGroupsUsers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroupsUsers.Name = "lblGroupsUsers"
        '
        'lblGroups
        '
        Me.lblGroups.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblGroups, "lblGroups")
        Me.lblGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroups.Name = "lblGroups"
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.optUserDefinedType)
        Me.gbType.Controls.Add(Me.optDocumentType)
        resources.ApplyResources(Me.gbType, "gbType")
        Me.gbType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbType.Name = "gbType"
        Me.gbType.TabStop = False
        '
        'optUserDefinedType
        '
        Me.optUserDefinedType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optUserDefinedType, "optUserDefinedType")
        Me.optUserDefinedType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optUserDefinedType.Name = "optUserDefinedType"
        Me.optUserDefinedType.UseVisualStyleBackColor = False
        '
        'optDocumentType
        '
        Me.optDocumentType.Checked = True
        Me.optDocumentType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optDocumentType, "optDocumentType")
        Me.optDocumentType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDocumentType.Name = "optDocumentType"
        Me.optDocumentType.TabStop = True
        Me.optDocumentType.UseVisualStyleBackColor = False
        '
        'SetupForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.txtConnectorName)
        Me.Controls.Add(nameLabel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.SetupTabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.imageTab.ResumeLayout(False)
        Me.gbExportAttachments.ResumeLayout(False)
        Me.gbExportAttachments.PerformLayout()
        Me.gbExportImage.ResumeLayout(False)
        Me.gbExportImage.PerformLayout()
        CType(Me.bindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.generalTab.ResumeLayout(False)
        Me.generalTab.PerformLayout()
        Me.documentTab.ResumeLayout(False)
        Me.documentTab.PerformLayout()
        CType(Me.dsDocumentProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRetentionOption.ResumeLayout(False)
        Me.gbRetentionOption.PerformLayout()
        Me.gbKeywordOption.ResumeLayout(False)
        Me.gbDocumentExistOption.ResumeLayout(False)
        Me.gbDocumentExistOption.PerformLayout()
        Me.gbDocumentProfileAttributes.ResumeLayout(False)
        Me.gbDocumentProfileAttributes.PerformLayout()
        Me.SetupTabControl.ResumeLayout(False)
        Me.folderTab.ResumeLayout(False)
        Me.folderTab.PerformLayout()
        Me.gbFolderRetention.ResumeLayout(False)
        Me.gbFolderRetention.PerformLayout()
        Me.gbFolderOptions.ResumeLayout(False)
        Me.gbFolderDMProfile.ResumeLayout(False)
        Me.gbFolderDMProfile.PerformLayout()
        CType(Me.dsFolderProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.securityTab.ResumeLayout(False)
        Me.gbRightsTemplate.ResumeLayout(False)
        CType(Me.dsRightTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbProfileRights.ResumeLayout(False)
        Me.gbProfileRights.PerformLayout()
        Me.gbGroupsUsers.ResumeLayout(False)
        CType(Me.dsUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsGroupUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbType.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imageTab As System.Windows.Forms.TabPage
    Friend WithEvents cboImageSetting As System.Windows.Forms.ComboBox
    Friend WithEvents lblExportImageType As System.Windows.Forms.Label
    Friend WithEvents txtConnectorName As System.Windows.Forms.TextBox
    Friend WithEvents lblDocumentProfile As System.Windows.Forms.Label
    Friend WithEvents generalTab As System.Windows.Forms.TabPage
    Friend WithEvents browseWorkingFolderButton As System.Windows.Forms.Button
    Friend WithEvents txtWorkingFolder As System.Windows.Forms.TextBox
    Friend WithEvents workingFolderLabel As System.Windows.Forms.Label
    Friend WithEvents chkSkipFirstPage As System.Windows.Forms.CheckBox
    Friend WithEvents tplDocument As TAPCommon.TAPControls.TAPLinks
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents documentTab As System.Windows.Forms.TabPage
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents SetupTabControl As System.Windows.Forms.TabControl
    Friend WithEvents gbDocumentProfileAttributes As System.Windows.Forms.GroupBox
    Public WithEvents lblAsterisk As System.Windows.Forms.Label
    Friend WithEvents gbDocumentExistOption As System.Windows.Forms.GroupBox
    Friend WithEvents gbKeywordOption As System.Windows.Forms.GroupBox
    Friend WithEvents gbRetentionOption As System.Windows.Forms.GroupBox
    Public WithEvents optExceptionDocument As System.Windows.Forms.RadioButton
    Public WithEvents optNewDocument As System.Windows.Forms.RadioButton
    Public WithEvents optVesionDocument As System.Windows.Forms.RadioButton
    Friend WithEvents kvbKeyword As Galtarix.TAPCommon.TAPControls.KCValueBox
    Public WithEvents txtRetention As System.Windows.Forms.TextBox
    Public WithEvents lblRetentionDays As System.Windows.Forms.Label
    Public WithEvents optNewKeywords As System.Windows.Forms.RadioButton
    Public WithEvents optIgnoreKeywords As System.Windows.Forms.RadioButton
    Public WithEvents chkVersionDocByDocNumber As System.Windows.Forms.CheckBox
    Public WithEvents chkEnableContentSearch As System.Windows.Forms.CheckBox
    Public WithEvents chkGeneralPublish As System.Windows.Forms.CheckBox
    Public WithEvents chkSendToRM As System.Windows.Forms.CheckBox
    Friend WithEvents kvbVersionByDocNumber As Galtarix.TAPCommon.TAPControls.KCValueBox
    Friend WithEvents gbExportImage As System.Windows.Forms.GroupBox
    Friend WithEvents gbExportAttachments As System.Windows.Forms.GroupBox
    Friend WithEvents lblExportAttachmentsImageType As System.Windows.Forms.Label
    Friend WithEvents cbImageAttachmentSetting As System.Windows.Forms.ComboBox
    Friend WithEvents folderTab As System.Windows.Forms.TabPage
    Friend WithEvents securityTab As System.Windows.Forms.TabPage
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtRootPath As System.Windows.Forms.TextBox
    Friend WithEvents rootDestinationLabel As System.Windows.Forms.Label
    Friend WithEvents folderTreeView As TAPCommon.TAPControls.TAPFolderDef
    Public WithEvents lblFolderProfile As System.Windows.Forms.Label
    Public WithEvents cboFolderProfile As System.Windows.Forms.ComboBox
    Public WithEvents chkPublic As System.Windows.Forms.CheckBox
    Friend WithEvents gbFolderDMProfile As System.Windows.Forms.GroupBox
    Public WithEvents lblRequiredLegend As System.Windows.Forms.Label
    Friend WithEvents tplFolder As TAPCommon.TAPControls.TAPLinks
    Friend WithEvents gbFolderRetention As System.Windows.Forms.GroupBox
    Public WithEvents txtFolderRetention As System.Windows.Forms.TextBox
    Public WithEvents lblFolderRetentionDays As System.Windows.Forms.Label
    Friend WithEvents gbFolderOptions As System.Windows.Forms.GroupBox
    Public WithEvents optNewFolder As System.Windows.Forms.RadioButton
    Public WithEvents optExceptionFolder As System.Windows.Forms.RadioButton
    Public WithEvents gbRightsTemplate As System.Windows.Forms.GroupBox
    Public WithEvents cboRightsTemplate As System.Windows.Forms.ComboBox
    Public WithEvents gbProfileRights As System.Windows.Forms.GroupBox
    Public WithEvents chkRightsDeny_ViewProfile As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_ControlAccess As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_Delete As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_Copy As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_EditContent As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_RetrieveDocument As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_ViewDocument As System.Windows.Forms.CheckBox
    Public WithEvents chkRightsDeny_EditProfile As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_ControlAccess As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_Delete As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_Copy As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_EditContent As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_RetrieveDocument As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_ViewDocument As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_EditProfile As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_ViewProfile As System.Windows.Forms.CheckBox
    Public WithEvents chkRights_ViewPublishedOnly As System.Windows.Forms.CheckBox
    Public WithEvents lblDenyRight As System.Windows.Forms.Label
    Public WithEvents lblAllowRight As System.Windows.Forms.Label
    Public WithEvents gbGroupsUsers As System.Windows.Forms.GroupBox
    Public WithEvents lstUsers As System.Windows.Forms.ListBox
    Public WithEvents lstGroups As System.Windows.Forms.ListBox
    Public WithEvents lstGroupUser As System.Windows.Forms.ListBox
    Public WithEvents btnAddUserGroup As System.Windows.Forms.Button
    Public WithEvents btnRemoveUserGroup As System.Windows.Forms.Button
    Public WithEvents lblUsers As System.Windows.Forms.Label
    Public WithEvents lblGroupsUsers As System.Windows.Forms.Label
    Public WithEvents lblGroups As System.Windows.Forms.Label
    Public WithEvents gbType As System.Windows.Forms.GroupBox
    Public WithEvents optUserDefinedType As System.Windows.Forms.RadioButton
    Public WithEvents optDocumentType As System.Windows.Forms.RadioButton
    Friend WithEvents cboDocumentProflie As System.Windows.Forms.ComboBox
    Friend WithEvents bindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dsDocumentProfile As System.Windows.Forms.BindingSource
    Friend WithEvents dsFolderProfile As System.Windows.Forms.BindingSource
    Friend WithEvents dsGroup As System.Windows.Forms.BindingSource
    Friend WithEvents dsUser As System.Windows.Forms.BindingSource
    Friend WithEvents dsGroupUser As System.Windows.Forms.BindingSource
    Friend WithEvents dsRightTemplate As System.Windows.Forms.BindingSource
    Friend WithEvents txtSvrSysFormat As System.Windows.Forms.TextBox
    Friend WithEvents chkSvrSysDateFormat As System.Windows.Forms.CheckBox

End Class
