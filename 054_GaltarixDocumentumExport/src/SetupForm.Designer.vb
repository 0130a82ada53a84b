Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        Me.txtRealeaseScriptName = New System.Windows.Forms.TextBox()
        Me.lblReleaseScriptName = New System.Windows.Forms.Label()
        Me.tabReleaseSetup = New System.Windows.Forms.TabControl()
        Me._tabStorageSetting = New System.Windows.Forms.TabPage()
        Me._frmTab_0 = New System.Windows.Forms.Panel()
        Me.fraObjectAttr = New System.Windows.Forms.GroupBox()
        Me.cboFolderObjectType = New System.Windows.Forms.ComboBox()
        Me.lblFolderObjectType = New System.Windows.Forms.Label()
        Me.lksStorage = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.fraException = New System.Windows.Forms.GroupBox()
        Me.optNewObj = New System.Windows.Forms.RadioButton()
        Me.optException = New System.Windows.Forms.RadioButton()
        Me.fraStorageObj = New System.Windows.Forms.GroupBox()
        Me.chkVirtDocs = New System.Windows.Forms.CheckBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.tvwStorageLoc = New System.Windows.Forms.TreeView()
        Me._tabDocumentSetting = New System.Windows.Forms.TabPage()
        Me._frmTab_1 = New System.Windows.Forms.Panel()
        Me.chkDynObjectType = New System.Windows.Forms.CheckBox()
        Me.fraVersion = New System.Windows.Forms.GroupBox()
        Me.txtSymVersion = New System.Windows.Forms.TextBox()
        Me.chkCurrVersion = New System.Windows.Forms.CheckBox()
        Me.lblSymbolic = New System.Windows.Forms.Label()
        Me.chkDupDocs = New System.Windows.Forms.CheckBox()
        Me.fraNewVer = New System.Windows.Forms.GroupBox()
        Me.optLatestVer = New System.Windows.Forms.RadioButton()
        Me.optCurrVer = New System.Windows.Forms.RadioButton()
        Me.fraNoVer = New System.Windows.Forms.GroupBox()
        Me.optBranchExcept = New System.Windows.Forms.RadioButton()
        Me.optBranch = New System.Windows.Forms.RadioButton()
        Me.fraExists = New System.Windows.Forms.GroupBox()
        Me.optDocExcept = New System.Windows.Forms.RadioButton()
        Me.optMajor = New System.Windows.Forms.RadioButton()
        Me.optMinor = New System.Windows.Forms.RadioButton()
        Me.fraIndexLinks = New System.Windows.Forms.GroupBox()
        Me.chkAllowCabinetSeach = New System.Windows.Forms.CheckBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lblSearchFieldHelp = New System.Windows.Forms.Label()
        Me.lksDocument = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.cboObjectType = New System.Windows.Forms.ComboBox()
        Me.lblObjectType = New System.Windows.Forms.Label()
        Me.lblDocObjName = New System.Windows.Forms.Label()
        Me.lblDocumentObject = New System.Windows.Forms.Label()
        Me._tabDocumentOptions = New System.Windows.Forms.TabPage()
        Me._frmTab_2 = New System.Windows.Forms.Panel()
        Me.cmdExceptionLocation = New System.Windows.Forms.Button()
        Me.chkVirtualDoc = New System.Windows.Forms.CheckBox()
        Me.chkFullTextIdx = New System.Windows.Forms.CheckBox()
        Me.fraACL = New System.Windows.Forms.GroupBox()
        Me._optPermissionSet_0 = New System.Windows.Forms.RadioButton()
        Me.lksPermissions = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me._optPermissionSet_1 = New System.Windows.Forms.RadioButton()
        Me.cboPermission = New System.Windows.Forms.ComboBox()
        Me.lblExceptionLocation = New System.Windows.Forms.Label()
        Me.lblExceptLoc = New System.Windows.Forms.Label()
        Me._tabRouting = New System.Windows.Forms.TabPage()
        Me._frmTab_3 = New System.Windows.Forms.Panel()
        Me.fraDistribution = New System.Windows.Forms.GroupBox()
        Me.txtInstructions = New System.Windows.Forms.TextBox()
        Me.cboPriority = New System.Windows.Forms.ComboBox()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.cmdDistrubut = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.fraWorkflow = New System.Windows.Forms.GroupBox()
        Me._optDynWorkflow_0 = New System.Windows.Forms.RadioButton()
        Me._optDynWorkflow_1 = New System.Windows.Forms.RadioButton()
        Me.cmdRouterSource = New System.Windows.Forms.Button()
        Me.cmdWorkflowClear = New System.Windows.Forms.Button()
        Me.lblWorkflow = New System.Windows.Forms.Label()
        Me.fraLifecycles = New System.Windows.Forms.GroupBox()
        Me.cboLifecycle = New System.Windows.Forms.ComboBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.cboAliase = New System.Windows.Forms.ComboBox()
        Me.chkPromote = New System.Windows.Forms.CheckBox()
        Me.lblLifecycle = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblAlias = New System.Windows.Forms.Label()
        Me._tabImageFormat = New System.Windows.Forms.TabPage()
        Me._frmTab_4 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkEDocReleasedAsPrimaryDocument = New System.Windows.Forms.CheckBox()
        Me.fraReleaseRend = New System.Windows.Forms.GroupBox()
        Me.cboSecImgType = New System.Windows.Forms.ComboBox()
        Me.lblSecImgType = New System.Windows.Forms.Label()
        Me.fraReleaseImage = New System.Windows.Forms.GroupBox()
        Me.cboPrimImgType = New System.Windows.Forms.ComboBox()
        Me.lblPrimaryImgType = New System.Windows.Forms.Label()
        Me._tabGeneralSetting = New System.Windows.Forms.TabPage()
        Me._frmTab_5 = New System.Windows.Forms.Panel()
        Me.txtSplitter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkIgnoreRetryLog = New System.Windows.Forms.CheckBox()
        Me.chkSkipPage = New System.Windows.Forms.CheckBox()
        Me.txtWorkingDir = New System.Windows.Forms.TextBox()
        Me.cmdBrowseFolder = New System.Windows.Forms.Button()
        Me.lblRelWorkingDir = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.BrowseFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dctmImages = New System.Windows.Forms.ImageList(Me.components)
        Me.lksObjectType = New Galtarix.TAPCommon.TAPControls.KCValueBox()
        Me.lksRouting = New Galtarix.TAPCommon.TAPControls.KCValueBox()
        Me.tabReleaseSetup.SuspendLayout()
        Me._tabStorageSetting.SuspendLayout()
        Me._frmTab_0.SuspendLayout()
        Me.fraObjectAttr.SuspendLayout()
        Me.fraException.SuspendLayout()
        Me.fraStorageObj.SuspendLayout()
        Me._tabDocumentSetting.SuspendLayout()
        Me._frmTab_1.SuspendLayout()
        Me.fraVersion.SuspendLayout()
        Me.fraNewVer.SuspendLayout()
        Me.fraNoVer.SuspendLayout()
        Me.fraExists.SuspendLayout()
        Me.fraIndexLinks.SuspendLayout()
        Me._tabDocumentOptions.SuspendLayout()
        Me._frmTab_2.SuspendLayout()
        Me.fraACL.SuspendLayout()
        Me._tabRouting.SuspendLayout()
        Me._frmTab_3.SuspendLayout()
        Me.fraDistribution.SuspendLayout()
        Me.fraWorkflow.SuspendLayout()
        Me.fraLifecycles.SuspendLayout()
        Me._tabImageFormat.SuspendLayout()
        Me._frmTab_4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.fraReleaseRend.SuspendLayout()
        Me.fraReleaseImage.SuspendLayout()
        Me._tabGeneralSetting.SuspendLayout()
        Me._frmTab_5.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtRealeaseScriptName
        '
        resources.ApplyResources(Me.txtRealeaseScriptName, "txtRealeaseScriptName")
        Me.txtRealeaseScriptName.Name = "txtRealeaseScriptName"
        '
        'lblReleaseScriptName
        '
        resources.ApplyResources(Me.lblReleaseScriptName, "lblReleaseScriptName")
        Me.lblReleaseScriptName.Name = "lblReleaseScriptName"
        '
        'tabReleaseSetup
        '
        Me.tabReleaseSetup.Controls.Add(Me._tabStorageSetting)
        Me.tabReleaseSetup.Controls.Add(Me._tabDocumentSetting)
        Me.tabReleaseSetup.Controls.Add(Me._tabDocumentOptions)
        Me.tabReleaseSetup.Controls.Add(Me._tabRouting)
        Me.tabReleaseSetup.Controls.Add(Me._tabImageFormat)
        Me.tabReleaseSetup.Controls.Add(Me._tabGeneralSetting)
        resources.ApplyResources(Me.tabReleaseSetup, "tabReleaseSetup")
        Me.tabReleaseSetup.Name = "tabReleaseSetup"
        Me.tabReleaseSetup.SelectedIndex = 0
        '
        '_tabStorageSetting
        '
        Me._tabStorageSetting.Controls.Add(Me._frmTab_0)
        resources.ApplyResources(Me._tabStorageSetting, "_tabStorageSetting")
        Me._tabStorageSetting.Name = "_tabStorageSetting"
        Me._tabStorageSetting.UseVisualStyleBackColor = True
        '
        '_frmTab_0
        '
        Me._frmTab_0.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_0.Controls.Add(Me.fraObjectAttr)
        Me._frmTab_0.Controls.Add(Me.fraException)
        Me._frmTab_0.Controls.Add(Me.fraStorageObj)
        Me._frmTab_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_0, "_frmTab_0")
        Me._frmTab_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_0.Name = "_frmTab_0"
        '
        'fraObjectAttr
        '
        Me.fraObjectAttr.BackColor = System.Drawing.SystemColors.Control
        Me.fraObjectAttr.Controls.Add(Me.cboFolderObjectType)
        Me.fraObjectAttr.Controls.Add(Me.lblFolderObjectType)
        Me.fraObjectAttr.Controls.Add(Me.lksStorage)
        resources.ApplyResources(Me.fraObjectAttr, "fraObjectAttr")
        Me.fraObjectAttr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraObjectAttr.Name = "fraObjectAttr"
        Me.fraObjectAttr.TabStop = False
        '
        'cboFolderObjectType
        '
        Me.cboFolderObjectType.BackColor = System.Drawing.SystemColors.Window
        Me.cboFolderObjectType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFolderObjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFolderObjectType, "cboFolderObjectType")
        Me.cboFolderObjectType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFolderObjectType.Name = "cboFolderObjectType"
        Me.cboFolderObjectType.Sorted = True
        '
        'lblFolderObjectType
        '
        Me.lblFolderObjectType.BackColor = System.Drawing.SystemColors.Control
        Me.lblFolderObjectType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblFolderObjectType, "lblFolderObjectType")
        Me.lblFolderObjectType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolderObjectType.Name = "lblFolderObjectType"
        '
        'lksStorage
        '
        resources.ApplyResources(Me.lksStorage, "lksStorage")
        Me.lksStorage.CustomMenuCaption = "Custom Constants"
        Me.lksStorage.CustomMenuItems = Nothing
        Me.lksStorage.DestinationHeadingText = "Destination"
        Me.lksStorage.MaxEditTextLength = 254
        Me.lksStorage.Name = "lksStorage"
        Me.lksStorage.RequiredAttributePrefix = "*"
        Me.lksStorage.SourceHeadingText = "Source"
        Me.lksStorage.TabStop = False
        '
        'fraException
        '
        Me.fraException.BackColor = System.Drawing.SystemColors.Control
        Me.fraException.Controls.Add(Me.optNewObj)
        Me.fraException.Controls.Add(Me.optException)
        resources.ApplyResources(Me.fraException, "fraException")
        Me.fraException.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraException.Name = "fraException"
        Me.fraException.TabStop = False
        '
        'optNewObj
        '
        Me.optNewObj.BackColor = System.Drawing.SystemColors.Control
        Me.optNewObj.Checked = True
        Me.optNewObj.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optNewObj, "optNewObj")
        Me.optNewObj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNewObj.Name = "optNewObj"
        Me.optNewObj.TabStop = True
        Me.optNewObj.UseVisualStyleBackColor = False
        '
        'optException
        '
        Me.optException.BackColor = System.Drawing.SystemColors.Control
        Me.optException.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optException, "optException")
        Me.optException.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optException.Name = "optException"
        Me.optException.TabStop = True
        Me.optException.UseVisualStyleBackColor = False
        '
        'fraStorageObj
        '
        Me.fraStorageObj.BackColor = System.Drawing.SystemColors.Control
        Me.fraStorageObj.Controls.Add(Me.chkVirtDocs)
        Me.fraStorageObj.Controls.Add(Me.cmdRemove)
        Me.fraStorageObj.Controls.Add(Me.cmdAdd)
        Me.fraStorageObj.Controls.Add(Me.cmdBrowse)
        Me.fraStorageObj.Controls.Add(Me.tvwStorageLoc)
        resources.ApplyResources(Me.fraStorageObj, "fraStorageObj")
        Me.fraStorageObj.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraStorageObj.Name = "fraStorageObj"
        Me.fraStorageObj.TabStop = False
        '
        'chkVirtDocs
        '
        Me.chkVirtDocs.BackColor = System.Drawing.SystemColors.Control
        Me.chkVirtDocs.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkVirtDocs, "chkVirtDocs")
        Me.chkVirtDocs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVirtDocs.Name = "chkVirtDocs"
        Me.chkVirtDocs.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdRemove, "cmdRemove")
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'tvwStorageLoc
        '
        resources.ApplyResources(Me.tvwStorageLoc, "tvwStorageLoc")
        Me.tvwStorageLoc.HideSelection = False
        Me.tvwStorageLoc.Name = "tvwStorageLoc"
        '
        '_tabDocumentSetting
        '
        Me._tabDocumentSetting.Controls.Add(Me._frmTab_1)
        resources.ApplyResources(Me._tabDocumentSetting, "_tabDocumentSetting")
        Me._tabDocumentSetting.Name = "_tabDocumentSetting"
        Me._tabDocumentSetting.UseVisualStyleBackColor = True
        '
        '_frmTab_1
        '
        Me._frmTab_1.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_1.Controls.Add(Me.lksObjectType)
        Me._frmTab_1.Controls.Add(Me.chkDynObjectType)
        Me._frmTab_1.Controls.Add(Me.fraVersion)
        Me._frmTab_1.Controls.Add(Me.fraIndexLinks)
        Me._frmTab_1.Controls.Add(Me.cboObjectType)
        Me._frmTab_1.Controls.Add(Me.lblObjectType)
        Me._frmTab_1.Controls.Add(Me.lblDocObjName)
        Me._frmTab_1.Controls.Add(Me.lblDocumentObject)
        Me._frmTab_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_1, "_frmTab_1")
        Me._frmTab_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_1.Name = "_frmTab_1"
        '
        'chkDynObjectType
        '
        Me.chkDynObjectType.BackColor = System.Drawing.SystemColors.Control
        Me.chkDynObjectType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkDynObjectType, "chkDynObjectType")
        Me.chkDynObjectType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDynObjectType.Name = "chkDynObjectType"
        Me.chkDynObjectType.UseVisualStyleBackColor = False
        '
        'fraVersion
        '
        Me.fraVersion.BackColor = System.Drawing.SystemColors.Control
        Me.fraVersion.Controls.Add(Me.txtSymVersion)
        Me.fraVersion.Controls.Add(Me.chkCurrVersion)
        Me.fraVersion.Controls.Add(Me.lblSymbolic)
        Me.fraVersion.Controls.Add(Me.chkDupDocs)
        Me.fraVersion.Controls.Add(Me.fraNewVer)
        Me.fraVersion.Controls.Add(Me.fraNoVer)
        Me.fraVersion.Controls.Add(Me.fraExists)
        resources.ApplyResources(Me.fraVersion, "fraVersion")
        Me.fraVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVersion.Name = "fraVersion"
        Me.fraVersion.TabStop = False
        '
        'txtSymVersion
        '
        Me.txtSymVersion.AcceptsReturn = True
        Me.txtSymVersion.BackColor = System.Drawing.SystemColors.Window
        Me.txtSymVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtSymVersion, "txtSymVersion")
        Me.txtSymVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSymVersion.Name = "txtSymVersion"
        '
        'chkCurrVersion
        '
        Me.chkCurrVersion.BackColor = System.Drawing.SystemColors.Control
        Me.chkCurrVersion.Checked = True
        Me.chkCurrVersion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCurrVersion.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkCurrVersion, "chkCurrVersion")
        Me.chkCurrVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCurrVersion.Name = "chkCurrVersion"
        Me.chkCurrVersion.UseVisualStyleBackColor = False
        '
        'lblSymbolic
        '
        Me.lblSymbolic.BackColor = System.Drawing.SystemColors.Control
        Me.lblSymbolic.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblSymbolic, "lblSymbolic")
        Me.lblSymbolic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSymbolic.Name = "lblSymbolic"
        '
        'chkDupDocs
        '
        Me.chkDupDocs.BackColor = System.Drawing.SystemColors.Control
        Me.chkDupDocs.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkDupDocs, "chkDupDocs")
        Me.chkDupDocs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDupDocs.Name = "chkDupDocs"
        Me.chkDupDocs.UseVisualStyleBackColor = False
        '
        'fraNewVer
        '
        Me.fraNewVer.BackColor = System.Drawing.SystemColors.Control
        Me.fraNewVer.Controls.Add(Me.optLatestVer)
        Me.fraNewVer.Controls.Add(Me.optCurrVer)
        resources.ApplyResources(Me.fraNewVer, "fraNewVer")
        Me.fraNewVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNewVer.Name = "fraNewVer"
        Me.fraNewVer.TabStop = False
        '
        'optLatestVer
        '
        Me.optLatestVer.BackColor = System.Drawing.SystemColors.Control
        Me.optLatestVer.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optLatestVer, "optLatestVer")
        Me.optLatestVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLatestVer.Name = "optLatestVer"
        Me.optLatestVer.TabStop = True
        Me.optLatestVer.UseVisualStyleBackColor = False
        '
        'optCurrVer
        '
        Me.optCurrVer.BackColor = System.Drawing.SystemColors.Control
        Me.optCurrVer.Checked = True
        Me.optCurrVer.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optCurrVer, "optCurrVer")
        Me.optCurrVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCurrVer.Name = "optCurrVer"
        Me.optCurrVer.TabStop = True
        Me.optCurrVer.UseVisualStyleBackColor = False
        '
        'fraNoVer
        '
        Me.fraNoVer.BackColor = System.Drawing.SystemColors.Control
        Me.fraNoVer.Controls.Add(Me.optBranchExcept)
        Me.fraNoVer.Controls.Add(Me.optBranch)
        resources.ApplyResources(Me.fraNoVer, "fraNoVer")
        Me.fraNoVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNoVer.Name = "fraNoVer"
        Me.fraNoVer.TabStop = False
        '
        'optBranchExcept
        '
        Me.optBranchExcept.BackColor = System.Drawing.SystemColors.Control
        Me.optBranchExcept.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optBranchExcept, "optBranchExcept")
        Me.optBranchExcept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBranchExcept.Name = "optBranchExcept"
        Me.optBranchExcept.TabStop = True
        Me.optBranchExcept.UseVisualStyleBackColor = False
        '
        'optBranch
        '
        Me.optBranch.BackColor = System.Drawing.SystemColors.Control
        Me.optBranch.Checked = True
        Me.optBranch.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optBranch, "optBranch")
        Me.optBranch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBranch.Name = "optBranch"
        Me.optBranch.TabStop = True
        Me.optBranch.UseVisualStyleBackColor = False
        '
        'fraExists
        '
        Me.fraExists.BackColor = System.Drawing.SystemColors.Control
        Me.fraExists.Controls.Add(Me.optDocExcept)
        Me.fraExists.Controls.Add(Me.optMajor)
        Me.fraExists.Controls.Add(Me.optMinor)
        resources.ApplyResources(Me.fraExists, "fraExists")
        Me.fraExists.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExists.Name = "fraExists"
        Me.fraExists.TabStop = False
        '
        'optDocExcept
        '
        Me.optDocExcept.BackColor = System.Drawing.SystemColors.Control
        Me.optDocExcept.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optDocExcept, "optDocExcept")
        Me.optDocExcept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDocExcept.Name = "optDocExcept"
        Me.optDocExcept.TabStop = True
        Me.optDocExcept.UseVisualStyleBackColor = False
        '
        'optMajor
        '
        Me.optMajor.BackColor = System.Drawing.SystemColors.Control
        Me.optMajor.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optMajor, "optMajor")
        Me.optMajor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMajor.Name = "optMajor"
        Me.optMajor.TabStop = True
        Me.optMajor.UseVisualStyleBackColor = False
        '
        'optMinor
        '
        Me.optMinor.BackColor = System.Drawing.SystemColors.Control
        Me.optMinor.Checked = True
        Me.optMinor.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optMinor, "optMinor")
        Me.optMinor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMinor.Name = "optMinor"
        Me.optMinor.TabStop = True
        Me.optMinor.UseVisualStyleBackColor = False
        '
        'fraIndexLinks
        '
        Me.fraIndexLinks.BackColor = System.Drawing.SystemColors.Control
        Me.fraIndexLinks.Controls.Add(Me.chkAllowCabinetSeach)
        Me.fraIndexLinks.Controls.Add(Me.cmdSearch)
        Me.fraIndexLinks.Controls.Add(Me.lblSearchFieldHelp)
        Me.fraIndexLinks.Controls.Add(Me.lksDocument)
        resources.ApplyResources(Me.fraIndexLinks, "fraIndexLinks")
        Me.fraIndexLinks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraIndexLinks.Name = "fraIndexLinks"
        Me.fraIndexLinks.TabStop = False
        '
        'chkAllowCabinetSeach
        '
        resources.ApplyResources(Me.chkAllowCabinetSeach, "chkAllowCabinetSeach")
        Me.chkAllowCabinetSeach.Name = "chkAllowCabinetSeach"
        Me.chkAllowCabinetSeach.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdSearch, "cmdSearch")
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'lblSearchFieldHelp
        '
        Me.lblSearchFieldHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearchFieldHelp.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblSearchFieldHelp, "lblSearchFieldHelp")
        Me.lblSearchFieldHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearchFieldHelp.Name = "lblSearchFieldHelp"
        '
        'lksDocument
        '
        resources.ApplyResources(Me.lksDocument, "lksDocument")
        Me.lksDocument.CustomMenuCaption = "Custom Constants"
        Me.lksDocument.CustomMenuItems = Nothing
        Me.lksDocument.DestinationHeadingText = "Destination"
        Me.lksDocument.MaxEditTextLength = 254
        Me.lksDocument.Name = "lksDocument"
        Me.lksDocument.RequiredAttributePrefix = "*"
        Me.lksDocument.SourceHeadingText = "Source"
        Me.lksDocument.TabStop = False
        '
        'cboObjectType
        '
        Me.cboObjectType.BackColor = System.Drawing.SystemColors.Window
        Me.cboObjectType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboObjectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboObjectType, "cboObjectType")
        Me.cboObjectType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboObjectType.Name = "cboObjectType"
        Me.cboObjectType.Sorted = True
        '
        'lblObjectType
        '
        Me.lblObjectType.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjectType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblObjectType, "lblObjectType")
        Me.lblObjectType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjectType.Name = "lblObjectType"
        '
        'lblDocObjName
        '
        Me.lblDocObjName.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocObjName.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblDocObjName, "lblDocObjName")
        Me.lblDocObjName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocObjName.Name = "lblDocObjName"
        '
        'lblDocumentObject
        '
        Me.lblDocumentObject.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocumentObject.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblDocumentObject, "lblDocumentObject")
        Me.lblDocumentObject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocumentObject.Name = "lblDocumentObject"
        '
        '_tabDocumentOptions
        '
        Me._tabDocumentOptions.Controls.Add(Me._frmTab_2)
        resources.ApplyResources(Me._tabDocumentOptions, "_tabDocumentOptions")
        Me._tabDocumentOptions.Name = "_tabDocumentOptions"
        Me._tabDocumentOptions.UseVisualStyleBackColor = True
        '
        '_frmTab_2
        '
        Me._frmTab_2.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_2.Controls.Add(Me.cmdExceptionLocation)
        Me._frmTab_2.Controls.Add(Me.chkVirtualDoc)
        Me._frmTab_2.Controls.Add(Me.chkFullTextIdx)
        Me._frmTab_2.Controls.Add(Me.fraACL)
        Me._frmTab_2.Controls.Add(Me.lblExceptionLocation)
        Me._frmTab_2.Controls.Add(Me.lblExceptLoc)
        Me._frmTab_2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_2, "_frmTab_2")
        Me._frmTab_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_2.Name = "_frmTab_2"
        '
        'cmdExceptionLocation
        '
        Me.cmdExceptionLocation.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExceptionLocation.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdExceptionLocation, "cmdExceptionLocation")
        Me.cmdExceptionLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExceptionLocation.Name = "cmdExceptionLocation"
        Me.cmdExceptionLocation.UseVisualStyleBackColor = False
        '
        'chkVirtualDoc
        '
        Me.chkVirtualDoc.BackColor = System.Drawing.SystemColors.Control
        Me.chkVirtualDoc.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkVirtualDoc, "chkVirtualDoc")
        Me.chkVirtualDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVirtualDoc.Name = "chkVirtualDoc"
        Me.chkVirtualDoc.UseVisualStyleBackColor = False
        '
        'chkFullTextIdx
        '
        Me.chkFullTextIdx.BackColor = System.Drawing.SystemColors.Control
        Me.chkFullTextIdx.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkFullTextIdx, "chkFullTextIdx")
        Me.chkFullTextIdx.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFullTextIdx.Name = "chkFullTextIdx"
        Me.chkFullTextIdx.UseVisualStyleBackColor = False
        '
        'fraACL
        '
        Me.fraACL.BackColor = System.Drawing.SystemColors.Control
        Me.fraACL.Controls.Add(Me._optPermissionSet_0)
        Me.fraACL.Controls.Add(Me.lksPermissions)
        Me.fraACL.Controls.Add(Me._optPermissionSet_1)
        Me.fraACL.Controls.Add(Me.cboPermission)
        resources.ApplyResources(Me.fraACL, "fraACL")
        Me.fraACL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraACL.Name = "fraACL"
        Me.fraACL.TabStop = False
        '
        '_optPermissionSet_0
        '
        Me._optPermissionSet_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPermissionSet_0.Checked = True
        Me._optPermissionSet_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._optPermissionSet_0, "_optPermissionSet_0")
        Me._optPermissionSet_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPermissionSet_0.Name = "_optPermissionSet_0"
        Me._optPermissionSet_0.TabStop = True
        Me._optPermissionSet_0.UseVisualStyleBackColor = False
        '
        'lksPermissions
        '
        resources.ApplyResources(Me.lksPermissions, "lksPermissions")
        Me.lksPermissions.CustomMenuCaption = "Custom Constants"
        Me.lksPermissions.CustomMenuItems = Nothing
        Me.lksPermissions.DestinationHeadingText = "Destination"
        Me.lksPermissions.MaxEditTextLength = 254
        Me.lksPermissions.Name = "lksPermissions"
        Me.lksPermissions.RequiredAttributePrefix = "*"
        Me.lksPermissions.SourceHeadingText = "Source"
        Me.lksPermissions.TabStop = False
        '
        '_optPermissionSet_1
        '
        Me._optPermissionSet_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPermissionSet_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._optPermissionSet_1, "_optPermissionSet_1")
        Me._optPermissionSet_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPermissionSet_1.Name = "_optPermissionSet_1"
        Me._optPermissionSet_1.TabStop = True
        Me._optPermissionSet_1.UseVisualStyleBackColor = False
        '
        'cboPermission
        '
        Me.cboPermission.BackColor = System.Drawing.SystemColors.Window
        Me.cboPermission.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPermission.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPermission, "cboPermission")
        Me.cboPermission.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPermission.Name = "cboPermission"
        Me.cboPermission.Sorted = True
        '
        'lblExceptionLocation
        '
        Me.lblExceptionLocation.BackColor = System.Drawing.SystemColors.Control
        Me.lblExceptionLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExceptionLocation.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblExceptionLocation, "lblExceptionLocation")
        Me.lblExceptionLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExceptionLocation.Name = "lblExceptionLocation"
        '
        'lblExceptLoc
        '
        Me.lblExceptLoc.BackColor = System.Drawing.SystemColors.Control
        Me.lblExceptLoc.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblExceptLoc, "lblExceptLoc")
        Me.lblExceptLoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExceptLoc.Name = "lblExceptLoc"
        '
        '_tabRouting
        '
        Me._tabRouting.Controls.Add(Me._frmTab_3)
        resources.ApplyResources(Me._tabRouting, "_tabRouting")
        Me._tabRouting.Name = "_tabRouting"
        Me._tabRouting.UseVisualStyleBackColor = True
        '
        '_frmTab_3
        '
        Me._frmTab_3.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_3.Controls.Add(Me.fraDistribution)
        Me._frmTab_3.Controls.Add(Me.fraWorkflow)
        Me._frmTab_3.Controls.Add(Me.fraLifecycles)
        Me._frmTab_3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_3, "_frmTab_3")
        Me._frmTab_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_3.Name = "_frmTab_3"
        '
        'fraDistribution
        '
        Me.fraDistribution.BackColor = System.Drawing.SystemColors.Control
        Me.fraDistribution.Controls.Add(Me.txtInstructions)
        Me.fraDistribution.Controls.Add(Me.cboPriority)
        Me.fraDistribution.Controls.Add(Me.lstUsers)
        Me.fraDistribution.Controls.Add(Me.cmdDistrubut)
        Me.fraDistribution.Controls.Add(Me.cmdClear)
        Me.fraDistribution.Controls.Add(Me.lblTo)
        Me.fraDistribution.Controls.Add(Me.lblInstructions)
        Me.fraDistribution.Controls.Add(Me.lblPriority)
        resources.ApplyResources(Me.fraDistribution, "fraDistribution")
        Me.fraDistribution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDistribution.Name = "fraDistribution"
        Me.fraDistribution.TabStop = False
        '
        'txtInstructions
        '
        Me.txtInstructions.AcceptsReturn = True
        Me.txtInstructions.BackColor = System.Drawing.SystemColors.Window
        Me.txtInstructions.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtInstructions, "txtInstructions")
        Me.txtInstructions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInstructions.Name = "txtInstructions"
        '
        'cboPriority
        '
        Me.cboPriority.BackColor = System.Drawing.SystemColors.Window
        Me.cboPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPriority, "cboPriority")
        Me.cboPriority.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPriority.Name = "cboPriority"
        '
        'lstUsers
        '
        Me.lstUsers.BackColor = System.Drawing.SystemColors.Window
        Me.lstUsers.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lstUsers, "lstUsers")
        Me.lstUsers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstUsers.Name = "lstUsers"
        '
        'cmdDistrubut
        '
        Me.cmdDistrubut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDistrubut.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdDistrubut, "cmdDistrubut")
        Me.cmdDistrubut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDistrubut.Name = "cmdDistrubut"
        Me.cmdDistrubut.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdClear, "cmdClear")
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'lblTo
        '
        Me.lblTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo.Name = "lblTo"
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.SystemColors.Control
        Me.lblInstructions.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblInstructions, "lblInstructions")
        Me.lblInstructions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstructions.Name = "lblInstructions"
        '
        'lblPriority
        '
        Me.lblPriority.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriority.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblPriority, "lblPriority")
        Me.lblPriority.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriority.Name = "lblPriority"
        '
        'fraWorkflow
        '
        Me.fraWorkflow.BackColor = System.Drawing.SystemColors.Control
        Me.fraWorkflow.Controls.Add(Me.lksRouting)
        Me.fraWorkflow.Controls.Add(Me._optDynWorkflow_0)
        Me.fraWorkflow.Controls.Add(Me._optDynWorkflow_1)
        Me.fraWorkflow.Controls.Add(Me.cmdRouterSource)
        Me.fraWorkflow.Controls.Add(Me.cmdWorkflowClear)
        Me.fraWorkflow.Controls.Add(Me.lblWorkflow)
        resources.ApplyResources(Me.fraWorkflow, "fraWorkflow")
        Me.fraWorkflow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraWorkflow.Name = "fraWorkflow"
        Me.fraWorkflow.TabStop = False
        '
        '_optDynWorkflow_0
        '
        Me._optDynWorkflow_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDynWorkflow_0.Checked = True
        Me._optDynWorkflow_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._optDynWorkflow_0, "_optDynWorkflow_0")
        Me._optDynWorkflow_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDynWorkflow_0.Name = "_optDynWorkflow_0"
        Me._optDynWorkflow_0.TabStop = True
        Me._optDynWorkflow_0.UseVisualStyleBackColor = False
        '
        '_optDynWorkflow_1
        '
        Me._optDynWorkflow_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDynWorkflow_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._optDynWorkflow_1, "_optDynWorkflow_1")
        Me._optDynWorkflow_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDynWorkflow_1.Name = "_optDynWorkflow_1"
        Me._optDynWorkflow_1.TabStop = True
        Me._optDynWorkflow_1.UseVisualStyleBackColor = False
        '
        'cmdRouterSource
        '
        Me.cmdRouterSource.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRouterSource.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdRouterSource, "cmdRouterSource")
        Me.cmdRouterSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRouterSource.Name = "cmdRouterSource"
        Me.cmdRouterSource.UseVisualStyleBackColor = False
        '
        'cmdWorkflowClear
        '
        Me.cmdWorkflowClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWorkflowClear.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdWorkflowClear, "cmdWorkflowClear")
        Me.cmdWorkflowClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWorkflowClear.Name = "cmdWorkflowClear"
        Me.cmdWorkflowClear.UseVisualStyleBackColor = False
        '
        'lblWorkflow
        '
        Me.lblWorkflow.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkflow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWorkflow.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblWorkflow, "lblWorkflow")
        Me.lblWorkflow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkflow.Name = "lblWorkflow"
        '
        'fraLifecycles
        '
        Me.fraLifecycles.BackColor = System.Drawing.SystemColors.Control
        Me.fraLifecycles.Controls.Add(Me.cboLifecycle)
        Me.fraLifecycles.Controls.Add(Me.cboState)
        Me.fraLifecycles.Controls.Add(Me.cboAliase)
        Me.fraLifecycles.Controls.Add(Me.chkPromote)
        Me.fraLifecycles.Controls.Add(Me.lblLifecycle)
        Me.fraLifecycles.Controls.Add(Me.lblState)
        Me.fraLifecycles.Controls.Add(Me.lblAlias)
        resources.ApplyResources(Me.fraLifecycles, "fraLifecycles")
        Me.fraLifecycles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLifecycles.Name = "fraLifecycles"
        Me.fraLifecycles.TabStop = False
        '
        'cboLifecycle
        '
        Me.cboLifecycle.BackColor = System.Drawing.SystemColors.Window
        Me.cboLifecycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLifecycle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLifecycle, "cboLifecycle")
        Me.cboLifecycle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLifecycle.Name = "cboLifecycle"
        '
        'cboState
        '
        Me.cboState.BackColor = System.Drawing.SystemColors.Window
        Me.cboState.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboState, "cboState")
        Me.cboState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboState.Name = "cboState"
        '
        'cboAliase
        '
        Me.cboAliase.BackColor = System.Drawing.SystemColors.Window
        Me.cboAliase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAliase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAliase, "cboAliase")
        Me.cboAliase.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAliase.Name = "cboAliase"
        '
        'chkPromote
        '
        Me.chkPromote.BackColor = System.Drawing.SystemColors.Control
        Me.chkPromote.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkPromote, "chkPromote")
        Me.chkPromote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPromote.Name = "chkPromote"
        Me.chkPromote.UseVisualStyleBackColor = False
        '
        'lblLifecycle
        '
        Me.lblLifecycle.BackColor = System.Drawing.SystemColors.Control
        Me.lblLifecycle.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblLifecycle, "lblLifecycle")
        Me.lblLifecycle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLifecycle.Name = "lblLifecycle"
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblState, "lblState")
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Name = "lblState"
        '
        'lblAlias
        '
        Me.lblAlias.BackColor = System.Drawing.SystemColors.Control
        Me.lblAlias.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblAlias, "lblAlias")
        Me.lblAlias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAlias.Name = "lblAlias"
        '
        '_tabImageFormat
        '
        Me._tabImageFormat.Controls.Add(Me._frmTab_4)
        resources.ApplyResources(Me._tabImageFormat, "_tabImageFormat")
        Me._tabImageFormat.Name = "_tabImageFormat"
        Me._tabImageFormat.UseVisualStyleBackColor = True
        '
        '_frmTab_4
        '
        Me._frmTab_4.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_4.Controls.Add(Me.GroupBox1)
        Me._frmTab_4.Controls.Add(Me.fraReleaseRend)
        Me._frmTab_4.Controls.Add(Me.fraReleaseImage)
        Me._frmTab_4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_4, "_frmTab_4")
        Me._frmTab_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_4.Name = "_frmTab_4"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkEDocReleasedAsPrimaryDocument)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkEDocReleasedAsPrimaryDocument
        '
        resources.ApplyResources(Me.chkEDocReleasedAsPrimaryDocument, "chkEDocReleasedAsPrimaryDocument")
        Me.chkEDocReleasedAsPrimaryDocument.Name = "chkEDocReleasedAsPrimaryDocument"
        Me.chkEDocReleasedAsPrimaryDocument.UseVisualStyleBackColor = True
        '
        'fraReleaseRend
        '
        Me.fraReleaseRend.BackColor = System.Drawing.SystemColors.Control
        Me.fraReleaseRend.Controls.Add(Me.cboSecImgType)
        Me.fraReleaseRend.Controls.Add(Me.lblSecImgType)
        resources.ApplyResources(Me.fraReleaseRend, "fraReleaseRend")
        Me.fraReleaseRend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReleaseRend.Name = "fraReleaseRend"
        Me.fraReleaseRend.TabStop = False
        '
        'cboSecImgType
        '
        Me.cboSecImgType.BackColor = System.Drawing.SystemColors.Window
        Me.cboSecImgType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSecImgType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSecImgType, "cboSecImgType")
        Me.cboSecImgType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSecImgType.Name = "cboSecImgType"
        '
        'lblSecImgType
        '
        resources.ApplyResources(Me.lblSecImgType, "lblSecImgType")
        Me.lblSecImgType.BackColor = System.Drawing.SystemColors.Control
        Me.lblSecImgType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSecImgType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSecImgType.Name = "lblSecImgType"
        '
        'fraReleaseImage
        '
        Me.fraReleaseImage.BackColor = System.Drawing.SystemColors.Control
        Me.fraReleaseImage.Controls.Add(Me.cboPrimImgType)
        Me.fraReleaseImage.Controls.Add(Me.lblPrimaryImgType)
        resources.ApplyResources(Me.fraReleaseImage, "fraReleaseImage")
        Me.fraReleaseImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReleaseImage.Name = "fraReleaseImage"
        Me.fraReleaseImage.TabStop = False
        '
        'cboPrimImgType
        '
        Me.cboPrimImgType.BackColor = System.Drawing.SystemColors.Window
        Me.cboPrimImgType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPrimImgType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPrimImgType, "cboPrimImgType")
        Me.cboPrimImgType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPrimImgType.Name = "cboPrimImgType"
        '
        'lblPrimaryImgType
        '
        resources.ApplyResources(Me.lblPrimaryImgType, "lblPrimaryImgType")
        Me.lblPrimaryImgType.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrimaryImgType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrimaryImgType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrimaryImgType.Name = "lblPrimaryImgType"
        '
        '_tabGeneralSetting
        '
        Me._tabGeneralSetting.Controls.Add(Me._frmTab_5)
        resources.ApplyResources(Me._tabGeneralSetting, "_tabGeneralSetting")
        Me._tabGeneralSetting.Name = "_tabGeneralSetting"
        Me._tabGeneralSetting.UseVisualStyleBackColor = True
        '
        '_frmTab_5
        '
        Me._frmTab_5.BackColor = System.Drawing.SystemColors.Control
        Me._frmTab_5.Controls.Add(Me.txtSplitter)
        Me._frmTab_5.Controls.Add(Me.Label1)
        Me._frmTab_5.Controls.Add(Me.chkIgnoreRetryLog)
        Me._frmTab_5.Controls.Add(Me.chkSkipPage)
        Me._frmTab_5.Controls.Add(Me.txtWorkingDir)
        Me._frmTab_5.Controls.Add(Me.cmdBrowseFolder)
        Me._frmTab_5.Controls.Add(Me.lblRelWorkingDir)
        Me._frmTab_5.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._frmTab_5, "_frmTab_5")
        Me._frmTab_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmTab_5.Name = "_frmTab_5"
        '
        'txtSplitter
        '
        resources.ApplyResources(Me.txtSplitter, "txtSplitter")
        Me.txtSplitter.Name = "txtSplitter"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkIgnoreRetryLog
        '
        resources.ApplyResources(Me.chkIgnoreRetryLog, "chkIgnoreRetryLog")
        Me.chkIgnoreRetryLog.Name = "chkIgnoreRetryLog"
        Me.chkIgnoreRetryLog.UseVisualStyleBackColor = True
        '
        'chkSkipPage
        '
        Me.chkSkipPage.BackColor = System.Drawing.SystemColors.Control
        Me.chkSkipPage.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.chkSkipPage, "chkSkipPage")
        Me.chkSkipPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSkipPage.Name = "chkSkipPage"
        Me.chkSkipPage.UseVisualStyleBackColor = False
        '
        'txtWorkingDir
        '
        Me.txtWorkingDir.AcceptsReturn = True
        Me.txtWorkingDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtWorkingDir.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtWorkingDir, "txtWorkingDir")
        Me.txtWorkingDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWorkingDir.Name = "txtWorkingDir"
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseFolder.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdBrowseFolder, "cmdBrowseFolder")
        Me.cmdBrowseFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        Me.cmdBrowseFolder.UseVisualStyleBackColor = False
        '
        'lblRelWorkingDir
        '
        Me.lblRelWorkingDir.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelWorkingDir.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblRelWorkingDir, "lblRelWorkingDir")
        Me.lblRelWorkingDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRelWorkingDir.Name = "lblRelWorkingDir"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'dctmImages
        '
        Me.dctmImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.dctmImages, "dctmImages")
        Me.dctmImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'lksObjectType
        '
        resources.ApplyResources(Me.lksObjectType, "lksObjectType")
        Me.lksObjectType.Name = "lksObjectType"
        '
        'lksRouting
        '
        resources.ApplyResources(Me.lksRouting, "lksRouting")
        Me.lksRouting.Name = "lksRouting"
        '
        'SetupForm
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tabReleaseSetup)
        Me.Controls.Add(Me.txtRealeaseScriptName)
        Me.Controls.Add(Me.lblReleaseScriptName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.tabReleaseSetup.ResumeLayout(False)
        Me._tabStorageSetting.ResumeLayout(False)
        Me._frmTab_0.ResumeLayout(False)
        Me.fraObjectAttr.ResumeLayout(False)
        Me.fraObjectAttr.PerformLayout()
        Me.fraException.ResumeLayout(False)
        Me.fraStorageObj.ResumeLayout(False)
        Me._tabDocumentSetting.ResumeLayout(False)
        Me._frmTab_1.ResumeLayout(False)
        Me.fraVersion.ResumeLayout(False)
        Me.fraVersion.PerformLayout()
        Me.fraNewVer.ResumeLayout(False)
        Me.fraNoVer.ResumeLayout(False)
        Me.fraExists.ResumeLayout(False)
        Me.fraIndexLinks.ResumeLayout(False)
        Me.fraIndexLinks.PerformLayout()
        Me._tabDocumentOptions.ResumeLayout(False)
        Me._frmTab_2.ResumeLayout(False)
        Me.fraACL.ResumeLayout(False)
        Me.fraACL.PerformLayout()
        Me._tabRouting.ResumeLayout(False)
        Me._frmTab_3.ResumeLayout(False)
        Me.fraDistribution.ResumeLayout(False)
        Me.fraDistribution.PerformLayout()
        Me.fraWorkflow.ResumeLayout(False)
        Me.fraLifecycles.ResumeLayout(False)
        Me._tabImageFormat.ResumeLayout(False)
        Me._frmTab_4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.fraReleaseRend.ResumeLayout(False)
        Me.fraReleaseRend.PerformLayout()
        Me.fraReleaseImage.ResumeLayout(False)
        Me.fraReleaseImage.PerformLayout()
        Me._tabGeneralSetting.ResumeLayout(False)
        Me._frmTab_5.ResumeLayout(False)
        Me._frmTab_5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
