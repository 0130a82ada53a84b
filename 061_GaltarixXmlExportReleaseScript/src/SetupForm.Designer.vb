<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
    Inherits BaseForm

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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim nameLabel As System.Windows.Forms.Label
        Dim Label4 As System.Windows.Forms.Label
        Dim Label6 As System.Windows.Forms.Label
        Dim lbSingleXmlFileName As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupForm))
        Me.txtConnectorName = New System.Windows.Forms.TextBox
        Me.SetupTabControl = New System.Windows.Forms.TabControl
        Me.tabDefaultStorageSettings = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.numWaitTime = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.numRetryNumber = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.ckbEnabeUNCRetry = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbnErrorDuplicate = New System.Windows.Forms.RadioButton
        Me.rbnRenameDuplicate = New System.Windows.Forms.RadioButton
        Me.rbnReplaceDuplicate = New System.Windows.Forms.RadioButton
        Me.btnCustom = New System.Windows.Forms.Button
        Me.txtDefaultStorageFolder = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBoxCustomFileName = New System.Windows.Forms.GroupBox
        Me.kvbCustomFileName = New Galtarix.TAPCommon.TAPControls.KCValueBox
        Me.ckbLeadingZeroDecimal = New System.Windows.Forms.CheckBox
        Me.rbnCustomFileName = New System.Windows.Forms.RadioButton
        Me.rbnDecimalFileName = New System.Windows.Forms.RadioButton
        Me.rbnStandardFileName = New System.Windows.Forms.RadioButton
        Me.tabStorageSetting = New System.Windows.Forms.TabPage
        Me.rbnCustomStorageXML = New System.Windows.Forms.RadioButton
        Me.rbnDefaultStorageXML = New System.Windows.Forms.RadioButton
        Me.ckbBOM = New System.Windows.Forms.CheckBox
        Me.kvbSingleXmlFileName = New Galtarix.TAPCommon.TAPControls.KCValueBox
        Me.ckbMultiDocumentMode = New System.Windows.Forms.CheckBox
        Me.cbxXMLDeclaration = New System.Windows.Forms.ComboBox
        Me.ckbXmlIndent = New System.Windows.Forms.CheckBox
        Me.pnlWrapperSchema = New System.Windows.Forms.Panel
        Me.ckbGaltarixXsd = New System.Windows.Forms.CheckBox
        Me.txtSchemaOutput = New System.Windows.Forms.TextBox
        Me.btnCustomBrowseSchema = New System.Windows.Forms.Button
        Me.pnlSchemaOutput = New System.Windows.Forms.Panel
        Me.rbnDefaultStorageSchema = New System.Windows.Forms.RadioButton
        Me.rbnCustomStorageSchema = New System.Windows.Forms.RadioButton
        Me.pnlSchema = New System.Windows.Forms.Panel
        Me.rbnXSDSchema = New System.Windows.Forms.RadioButton
        Me.rbnDTDSchema = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ckbSupportEmbeddedScript = New System.Windows.Forms.CheckBox
        Me.pnlTransformButton = New System.Windows.Forms.Panel
        Me.btnImportXslt = New System.Windows.Forms.Button
        Me.btnExportXslt = New System.Windows.Forms.Button
        Me.btnDeleteXslt = New System.Windows.Forms.Button
        Me.pnlCustomExtension = New System.Windows.Forms.Panel
        Me.ckbCustomExtension = New System.Windows.Forms.CheckBox
        Me.txtCustomExtension = New System.Windows.Forms.TextBox
        Me.ckbAllowXslt = New System.Windows.Forms.CheckBox
        Me.btnCustomBrowseXML = New System.Windows.Forms.Button
        Me.txtXMLOutput = New System.Windows.Forms.TextBox
        Me.tabDocumentSettings = New System.Windows.Forms.TabPage
        Me.groupBatchField = New System.Windows.Forms.GroupBox
        Me.optGrouBatchValues = New System.Windows.Forms.RadioButton
        Me.optBatchValuesInEachDocument = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnDeleteAll = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.lksDocumentAttribute = New Galtarix.TAPCommon.TAPControls.TAPLinks
        Me.btnAdd = New System.Windows.Forms.Button
        Me.tabImageSettings = New System.Windows.Forms.TabPage
        Me.ckbImageOutput = New System.Windows.Forms.CheckBox
        Me.gbxSecondaryImage = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbxSecondaryImageType = New System.Windows.Forms.ComboBox
        Me.gbxPrimaryImage = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cbxPrimaryImageType = New System.Windows.Forms.ComboBox
        Me.pnlOcrOutput = New System.Windows.Forms.Panel
        Me.rbnDefaultStorageOCR = New System.Windows.Forms.RadioButton
        Me.rbnCustomStorageOCR = New System.Windows.Forms.RadioButton
        Me.txtOCROutput = New System.Windows.Forms.TextBox
        Me.pnlImageOutput = New System.Windows.Forms.Panel
        Me.rbnDefaultStorageImage = New System.Windows.Forms.RadioButton
        Me.rbnCustomStorageImage = New System.Windows.Forms.RadioButton
        Me.btnCustomBrowseImage = New System.Windows.Forms.Button
        Me.txtImageOutput = New System.Windows.Forms.TextBox
        Me.btnCustomBrowseOCR = New System.Windows.Forms.Button
        Me.ckbOCROutput = New System.Windows.Forms.CheckBox
        Me.tabGeneralSettings = New System.Windows.Forms.TabPage
        Me.ckbSkipExportEmptyField = New System.Windows.Forms.CheckBox
        Me.btnBrowseWorkingFolder = New System.Windows.Forms.Button
        Me.txtWorkingFolder = New System.Windows.Forms.TextBox
        Me.workingFolderLabel = New System.Windows.Forms.Label
        Me.ckbSkipFirstPage = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.StandardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.XmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton
        nameLabel = New System.Windows.Forms.Label
        Label4 = New System.Windows.Forms.Label
        Label6 = New System.Windows.Forms.Label
        lbSingleXmlFileName = New System.Windows.Forms.Label
        Me.SetupTabControl.SuspendLayout()
        Me.tabDefaultStorageSettings.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRetryNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxCustomFileName.SuspendLayout()
        Me.tabStorageSetting.SuspendLayout()
        Me.pnlWrapperSchema.SuspendLayout()
        Me.pnlSchemaOutput.SuspendLayout()
        Me.pnlSchema.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlTransformButton.SuspendLayout()
        Me.pnlCustomExtension.SuspendLayout()
        Me.tabDocumentSettings.SuspendLayout()
        Me.groupBatchField.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabImageSettings.SuspendLayout()
        Me.gbxSecondaryImage.SuspendLayout()
        Me.gbxPrimaryImage.SuspendLayout()
        Me.pnlOcrOutput.SuspendLayout()
        Me.pnlImageOutput.SuspendLayout()
        Me.tabGeneralSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'nameLabel
        '
        resources.ApplyResources(nameLabel, "nameLabel")
        nameLabel.Name = "nameLabel"
        '
        'Label4
        '
        resources.ApplyResources(Label4, "Label4")
        Label4.Name = "Label4"
        '
        'Label6
        '
        resources.ApplyResources(Label6, "Label6")
        Label6.Name = "Label6"
        '
        'lbSingleXmlFileName
        '
        resources.ApplyResources(lbSingleXmlFileName, "lbSingleXmlFileName")
        lbSingleXmlFileName.Name = "lbSingleXmlFileName"
        '
        'txtConnectorName
        '
        resources.ApplyResources(Me.txtConnectorName, "txtConnectorName")
        Me.txtConnectorName.Name = "txtConnectorName"
        '
        'SetupTabControl
        '
        Me.SetupTabControl.Controls.Add(Me.tabDefaultStorageSettings)
        Me.SetupTabControl.Controls.Add(Me.tabStorageSetting)
        Me.SetupTabControl.Controls.Add(Me.tabDocumentSettings)
        Me.SetupTabControl.Controls.Add(Me.tabImageSettings)
        Me.SetupTabControl.Controls.Add(Me.tabGeneralSettings)
        resources.ApplyResources(Me.SetupTabControl, "SetupTabControl")
        Me.SetupTabControl.Name = "SetupTabControl"
        Me.SetupTabControl.SelectedIndex = 0
        '
        'tabDefaultStorageSettings
        '
        Me.tabDefaultStorageSettings.Controls.Add(Me.GroupBox2)
        Me.tabDefaultStorageSettings.Controls.Add(Me.GroupBox1)
        Me.tabDefaultStorageSettings.Controls.Add(Me.btnCustom)
        Me.tabDefaultStorageSettings.Controls.Add(Me.txtDefaultStorageFolder)
        Me.tabDefaultStorageSettings.Controls.Add(Me.Label1)
        Me.tabDefaultStorageSettings.Controls.Add(Me.GroupBoxCustomFileName)
        resources.ApplyResources(Me.tabDefaultStorageSettings, "tabDefaultStorageSettings")
        Me.tabDefaultStorageSettings.Name = "tabDefaultStorageSettings"
        Me.tabDefaultStorageSettings.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.numWaitTime)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.numRetryNumber)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ckbEnabeUNCRetry)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'numWaitTime
        '
        resources.ApplyResources(Me.numWaitTime, "numWaitTime")
        Me.numWaitTime.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numWaitTime.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numWaitTime.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numWaitTime.Name = "numWaitTime"
        Me.numWaitTime.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'numRetryNumber
        '
        resources.ApplyResources(Me.numRetryNumber, "numRetryNumber")
        Me.numRetryNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRetryNumber.Name = "numRetryNumber"
        Me.numRetryNumber.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ckbEnabeUNCRetry
        '
        resources.ApplyResources(Me.ckbEnabeUNCRetry, "ckbEnabeUNCRetry")
        Me.ckbEnabeUNCRetry.Name = "ckbEnabeUNCRetry"
        Me.ckbEnabeUNCRetry.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbnErrorDuplicate)
        Me.GroupBox1.Controls.Add(Me.rbnRenameDuplicate)
        Me.GroupBox1.Controls.Add(Me.rbnReplaceDuplicate)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rbnErrorDuplicate
        '
        resources.ApplyResources(Me.rbnErrorDuplicate, "rbnErrorDuplicate")
        Me.rbnErrorDuplicate.Name = "rbnErrorDuplicate"
        Me.rbnErrorDuplicate.UseVisualStyleBackColor = True
        '
        'rbnRenameDuplicate
        '
        resources.ApplyResources(Me.rbnRenameDuplicate, "rbnRenameDuplicate")
        Me.rbnRenameDuplicate.Name = "rbnRenameDuplicate"
        Me.rbnRenameDuplicate.UseVisualStyleBackColor = True
        '
        'rbnReplaceDuplicate
        '
        resources.ApplyResources(Me.rbnReplaceDuplicate, "rbnReplaceDuplicate")
        Me.rbnReplaceDuplicate.Checked = True
        Me.rbnReplaceDuplicate.Name = "rbnReplaceDuplicate"
        Me.rbnReplaceDuplicate.TabStop = True
        Me.rbnReplaceDuplicate.UseVisualStyleBackColor = True
        '
        'btnCustom
        '
        resources.ApplyResources(Me.btnCustom, "btnCustom")
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.UseVisualStyleBackColor = True
        '
        'txtDefaultStorageFolder
        '
        resources.ApplyResources(Me.txtDefaultStorageFolder, "txtDefaultStorageFolder")
        Me.txtDefaultStorageFolder.Name = "txtDefaultStorageFolder"
        Me.txtDefaultStorageFolder.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBoxCustomFileName
        '
        Me.GroupBoxCustomFileName.Controls.Add(Me.kvbCustomFileName)
        Me.GroupBoxCustomFileName.Controls.Add(Me.ckbLeadingZeroDecimal)
        Me.GroupBoxCustomFileName.Controls.Add(Me.rbnCustomFileName)
        Me.GroupBoxCustomFileName.Controls.Add(Me.rbnDecimalFileName)
        Me.GroupBoxCustomFileName.Controls.Add(Me.rbnStandardFileName)
        resources.ApplyResources(Me.GroupBoxCustomFileName, "GroupBoxCustomFileName")
        Me.GroupBoxCustomFileName.Name = "GroupBoxCustomFileName"
        Me.GroupBoxCustomFileName.TabStop = False
        '
        'kvbCustomFileName
        '
        resources.ApplyResources(Me.kvbCustomFileName, "kvbCustomFileName")
        Me.kvbCustomFileName.Name = "kvbCustomFileName"
        '
        'ckbLeadingZeroDecimal
        '
        resources.ApplyResources(Me.ckbLeadingZeroDecimal, "ckbLeadingZeroDecimal")
        Me.ckbLeadingZeroDecimal.Name = "ckbLeadingZeroDecimal"
        Me.ckbLeadingZeroDecimal.UseVisualStyleBackColor = True
        '
        'rbnCustomFileName
        '
        resources.ApplyResources(Me.rbnCustomFileName, "rbnCustomFileName")
        Me.rbnCustomFileName.Name = "rbnCustomFileName"
        Me.rbnCustomFileName.UseVisualStyleBackColor = True
        '
        'rbnDecimalFileName
        '
        resources.ApplyResources(Me.rbnDecimalFileName, "rbnDecimalFileName")
        Me.rbnDecimalFileName.Name = "rbnDecimalFileName"
        Me.rbnDecimalFileName.UseVisualStyleBackColor = True
        '
        'rbnStandardFileName
        '
        resources.ApplyResources(Me.rbnStandardFileName, "rbnStandardFileName")
        Me.rbnStandardFileName.Checked = True
        Me.rbnStandardFileName.Name = "rbnStandardFileName"
        Me.rbnStandardFileName.TabStop = True
        Me.rbnStandardFileName.UseVisualStyleBackColor = True
        '
        'tabStorageSetting
        '
        Me.tabStorageSetting.Controls.Add(Me.rbnCustomStorageXML)
        Me.tabStorageSetting.Controls.Add(Me.rbnDefaultStorageXML)
        Me.tabStorageSetting.Controls.Add(Me.ckbBOM)
        Me.tabStorageSetting.Controls.Add(Me.kvbSingleXmlFileName)
        Me.tabStorageSetting.Controls.Add(lbSingleXmlFileName)
        Me.tabStorageSetting.Controls.Add(Me.ckbMultiDocumentMode)
        Me.tabStorageSetting.Controls.Add(Me.cbxXMLDeclaration)
        Me.tabStorageSetting.Controls.Add(Me.ckbXmlIndent)
        Me.tabStorageSetting.Controls.Add(Me.pnlWrapperSchema)
        Me.tabStorageSetting.Controls.Add(Me.GroupBox4)
        Me.tabStorageSetting.Controls.Add(Label6)
        Me.tabStorageSetting.Controls.Add(Label4)
        Me.tabStorageSetting.Controls.Add(Me.btnCustomBrowseXML)
        Me.tabStorageSetting.Controls.Add(Me.txtXMLOutput)
        resources.ApplyResources(Me.tabStorageSetting, "tabStorageSetting")
        Me.tabStorageSetting.Name = "tabStorageSetting"
        Me.tabStorageSetting.UseVisualStyleBackColor = True
        '
        'rbnCustomStorageXML
        '
        resources.ApplyResources(Me.rbnCustomStorageXML, "rbnCustomStorageXML")
        Me.rbnCustomStorageXML.Name = "rbnCustomStorageXML"
        Me.rbnCustomStorageXML.UseVisualStyleBackColor = True
        '
        'rbnDefaultStorageXML
        '
        resources.ApplyResources(Me.rbnDefaultStorageXML, "rbnDefaultStorageXML")
        Me.rbnDefaultStorageXML.Checked = True
        Me.rbnDefaultStorageXML.Name = "rbnDefaultStorageXML"
        Me.rbnDefaultStorageXML.TabStop = True
        Me.rbnDefaultStorageXML.UseVisualStyleBackColor = True
        '
        'ckbBOM
        '
        resources.ApplyResources(Me.ckbBOM, "ckbBOM")
        Me.ckbBOM.Name = "ckbBOM"
        Me.ckbBOM.UseVisualStyleBackColor = True
        '
        'kvbSingleXmlFileName
        '
        resources.ApplyResources(Me.kvbSingleXmlFileName, "kvbSingleXmlFileName")
        Me.kvbSingleXmlFileName.Name = "kvbSingleXmlFileName"
        '
        'ckbMultiDocumentMode
        '
        resources.ApplyResources(Me.ckbMultiDocumentMode, "ckbMultiDocumentMode")
        Me.ckbMultiDocumentMode.Name = "ckbMultiDocumentMode"
        Me.ckbMultiDocumentMode.UseVisualStyleBackColor = True
        '
        'cbxXMLDeclaration
        '
        Me.cbxXMLDeclaration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxXMLDeclaration.FormattingEnabled = True
        Me.cbxXMLDeclaration.Items.AddRange(New Object() {resources.GetString("cbxXMLDeclaration.Items"), resources.GetString("cbxXMLDeclaration.Items1"), resources.GetString("cbxXMLDeclaration.Items2")})
        resources.ApplyResources(Me.cbxXMLDeclaration, "cbxXMLDeclaration")
        Me.cbxXMLDeclaration.Name = "cbxXMLDeclaration"
        '
        'ckbXmlIndent
        '
        resources.ApplyResources(Me.ckbXmlIndent, "ckbXmlIndent")
        Me.ckbXmlIndent.Name = "ckbXmlIndent"
        Me.ckbXmlIndent.UseVisualStyleBackColor = True
        '
        'pnlWrapperSchema
        '
        Me.pnlWrapperSchema.Controls.Add(Me.ckbGaltarixXsd)
        Me.pnlWrapperSchema.Controls.Add(Me.txtSchemaOutput)
        Me.pnlWrapperSchema.Controls.Add(Me.btnCustomBrowseSchema)
        Me.pnlWrapperSchema.Controls.Add(Me.pnlSchemaOutput)
        Me.pnlWrapperSchema.Controls.Add(Me.pnlSchema)
        resources.ApplyResources(Me.pnlWrapperSchema, "pnlWrapperSchema")
        Me.pnlWrapperSchema.Name = "pnlWrapperSchema"
        '
        'ckbGaltarixXsd
        '
        resources.ApplyResources(Me.ckbGaltarixXsd, "ckbGaltarixXsd")
        Me.ckbGaltarixXsd.Name = "ckbGaltarixXsd"
        Me.ckbGaltarixXsd.UseVisualStyleBackColor = True
        '
        'txtSchemaOutput
        '
        resources.ApplyResources(Me.txtSchemaOutput, "txtSchemaOutput")
        Me.txtSchemaOutput.Name = "txtSchemaOutput"
        Me.txtSchemaOutput.ReadOnly = True
        '
        'btnCustomBrowseSchema
        '
        resources.ApplyResources(Me.btnCustomBrowseSchema, "btnCustomBrowseSchema")
        Me.btnCustomBrowseSchema.Name = "btnCustomBrowseSchema"
        Me.btnCustomBrowseSchema.UseVisualStyleBackColor = True
        '
        'pnlSchemaOutput
        '
        Me.pnlSchemaOutput.Controls.Add(Me.rbnDefaultStorageSchema)
        Me.pnlSchemaOutput.Controls.Add(Me.rbnCustomStorageSchema)
        resources.ApplyResources(Me.pnlSchemaOutput, "pnlSchemaOutput")
        Me.pnlSchemaOutput.Name = "pnlSchemaOutput"
        '
        'rbnDefaultStorageSchema
        '
        resources.ApplyResources(Me.rbnDefaultStorageSchema, "rbnDefaultStorageSchema")
        Me.rbnDefaultStorageSchema.Checked = True
        Me.rbnDefaultStorageSchema.Name = "rbnDefaultStorageSchema"
        Me.rbnDefaultStorageSchema.TabStop = True
        Me.rbnDefaultStorageSchema.UseVisualStyleBackColor = True
        '
        'rbnCustomStorageSchema
        '
        resources.ApplyResources(Me.rbnCustomStorageSchema, "rbnCustomStorageSchema")
        Me.rbnCustomStorageSchema.Name = "rbnCustomStorageSchema"
        Me.rbnCustomStorageSchema.UseVisualStyleBackColor = True
        '
        'pnlSchema
        '
        Me.pnlSchema.Controls.Add(Me.rbnXSDSchema)
        Me.pnlSchema.Controls.Add(Me.rbnDTDSchema)
        resources.ApplyResources(Me.pnlSchema, "pnlSchema")
        Me.pnlSchema.Name = "pnlSchema"
        '
        'rbnXSDSchema
        '
        resources.ApplyResources(Me.rbnXSDSchema, "rbnXSDSchema")
        Me.rbnXSDSchema.Checked = True
        Me.rbnXSDSchema.Name = "rbnXSDSchema"
        Me.rbnXSDSchema.TabStop = True
        Me.rbnXSDSchema.UseVisualStyleBackColor = True
        '
        'rbnDTDSchema
        '
        resources.ApplyResources(Me.rbnDTDSchema, "rbnDTDSchema")
        Me.rbnDTDSchema.Name = "rbnDTDSchema"
        Me.rbnDTDSchema.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ckbSupportEmbeddedScript)
        Me.GroupBox4.Controls.Add(Me.pnlTransformButton)
        Me.GroupBox4.Controls.Add(Me.pnlCustomExtension)
        Me.GroupBox4.Controls.Add(Me.ckbAllowXslt)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'ckbSupportEmbeddedScript
        '
        resources.ApplyResources(Me.ckbSupportEmbeddedScript, "ckbSupportEmbeddedScript")
        Me.ckbSupportEmbeddedScript.Name = "ckbSupportEmbeddedScript"
        Me.ckbSupportEmbeddedScript.UseVisualStyleBackColor = True
        '
        'pnlTransformButton
        '
        Me.pnlTransformButton.Controls.Add(Me.btnImportXslt)
        Me.pnlTransformButton.Controls.Add(Me.btnExportXslt)
        Me.pnlTransformButton.Controls.Add(Me.btnDeleteXslt)
        resources.ApplyResources(Me.pnlTransformButton, "pnlTransformButton")
        Me.pnlTransformButton.Name = "pnlTransformButton"
        '
        'btnImportXslt
        '
        resources.ApplyResources(Me.btnImportXslt, "btnImportXslt")
        Me.btnImportXslt.Name = "btnImportXslt"
        Me.btnImportXslt.UseVisualStyleBackColor = True
        '
        'btnExportXslt
        '
        resources.ApplyResources(Me.btnExportXslt, "btnExportXslt")
        Me.btnExportXslt.Name = "btnExportXslt"
        Me.btnExportXslt.UseVisualStyleBackColor = True
        '
        'btnDeleteXslt
        '
        resources.ApplyResources(Me.btnDeleteXslt, "btnDeleteXslt")
        Me.btnDeleteXslt.Name = "btnDeleteXslt"
        Me.btnDeleteXslt.UseVisualStyleBackColor = True
        '
        'pnlCustomExtension
        '
        Me.pnlCustomExtension.Controls.Add(Me.ckbCustomExtension)
        Me.pnlCustomExtension.Controls.Add(Me.txtCustomExtension)
        resources.ApplyResources(Me.pnlCustomExtension, "pnlCustomExtension")
        Me.pnlCustomExtension.Name = "pnlCustomExtension"
        '
        'ckbCustomExtension
        '
        resources.ApplyResources(Me.ckbCustomExtension, "ckbCustomExtension")
        Me.ckbCustomExtension.Name = "ckbCustomExtension"
        Me.ckbCustomExtension.UseVisualStyleBackColor = True
        '
        'txtCustomExtension
        '
        Me.txtCustomExtension.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("txtCustomExtension.AutoCompleteCustomSource"), resources.GetString("txtCustomExtension.AutoCompleteCustomSource1"), resources.GetString("txtCustomExtension.AutoCompleteCustomSource2")})
        Me.txtCustomExtension.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtCustomExtension.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        resources.ApplyResources(Me.txtCustomExtension, "txtCustomExtension")
        Me.txtCustomExtension.Name = "txtCustomExtension"
        '
        'ckbAllowXslt
        '
        resources.ApplyResources(Me.ckbAllowXslt, "ckbAllowXslt")
        Me.ckbAllowXslt.Name = "ckbAllowXslt"
        Me.ckbAllowXslt.UseVisualStyleBackColor = True
        '
        'btnCustomBrowseXML
        '
        resources.ApplyResources(Me.btnCustomBrowseXML, "btnCustomBrowseXML")
        Me.btnCustomBrowseXML.Name = "btnCustomBrowseXML"
        Me.btnCustomBrowseXML.UseVisualStyleBackColor = True
        '
        'txtXMLOutput
        '
        resources.ApplyResources(Me.txtXMLOutput, "txtXMLOutput")
        Me.txtXMLOutput.Name = "txtXMLOutput"
        Me.txtXMLOutput.ReadOnly = True
        '
        'tabDocumentSettings
        '
        Me.tabDocumentSettings.Controls.Add(Me.groupBatchField)
        Me.tabDocumentSettings.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.tabDocumentSettings, "tabDocumentSettings")
        Me.tabDocumentSettings.Name = "tabDocumentSettings"
        Me.tabDocumentSettings.UseVisualStyleBackColor = True
        '
        'groupBatchField
        '
        Me.groupBatchField.Controls.Add(Me.optGrouBatchValues)
        Me.groupBatchField.Controls.Add(Me.optBatchValuesInEachDocument)
        resources.ApplyResources(Me.groupBatchField, "groupBatchField")
        Me.groupBatchField.Name = "groupBatchField"
        Me.groupBatchField.TabStop = False
        '
        'optGrouBatchValues
        '
        resources.ApplyResources(Me.optGrouBatchValues, "optGrouBatchValues")
        Me.optGrouBatchValues.Name = "optGrouBatchValues"
        Me.optGrouBatchValues.TabStop = True
        Me.optGrouBatchValues.UseVisualStyleBackColor = True
        '
        'optBatchValuesInEachDocument
        '
        resources.ApplyResources(Me.optBatchValuesInEachDocument, "optBatchValuesInEachDocument")
        Me.optBatchValuesInEachDocument.Checked = True
        Me.optBatchValuesInEachDocument.Name = "optBatchValuesInEachDocument"
        Me.optBatchValuesInEachDocument.TabStop = True
        Me.optBatchValuesInEachDocument.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnDeleteAll)
        Me.GroupBox3.Controls.Add(Me.btnDelete)
        Me.GroupBox3.Controls.Add(Me.lksDocumentAttribute)
        Me.GroupBox3.Controls.Add(Me.btnAdd)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnDeleteAll
        '
        resources.ApplyResources(Me.btnDeleteAll, "btnDeleteAll")
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lksDocumentAttribute
        '
        resources.ApplyResources(Me.lksDocumentAttribute, "lksDocumentAttribute")
        Me.lksDocumentAttribute.CustomMenuCaption = "Custom Constants"
        Me.lksDocumentAttribute.CustomMenuItems = New String(-1) {}
        Me.lksDocumentAttribute.DestinationHeadingText = "Sequence"
        Me.lksDocumentAttribute.DestinationSize = 70
        Me.lksDocumentAttribute.EnabledDestinationSizeManually = True
        Me.lksDocumentAttribute.MaxEditTextLength = 254
        Me.lksDocumentAttribute.Name = "lksDocumentAttribute"
        Me.lksDocumentAttribute.RequiredAttributePrefix = ""
        Me.lksDocumentAttribute.SourceHeadingText = "Galtarix Value"
        Me.lksDocumentAttribute.TabStop = False
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'tabImageSettings
        '
        Me.tabImageSettings.Controls.Add(Me.ckbImageOutput)
        Me.tabImageSettings.Controls.Add(Me.gbxSecondaryImage)
        Me.tabImageSettings.Controls.Add(Me.gbxPrimaryImage)
        Me.tabImageSettings.Controls.Add(Me.pnlOcrOutput)
        Me.tabImageSettings.Controls.Add(Me.txtOCROutput)
        Me.tabImageSettings.Controls.Add(Me.pnlImageOutput)
        Me.tabImageSettings.Controls.Add(Me.btnCustomBrowseImage)
        Me.tabImageSettings.Controls.Add(Me.txtImageOutput)
        Me.tabImageSettings.Controls.Add(Me.btnCustomBrowseOCR)
        Me.tabImageSettings.Controls.Add(Me.ckbOCROutput)
        resources.ApplyResources(Me.tabImageSettings, "tabImageSettings")
        Me.tabImageSettings.Name = "tabImageSettings"
        Me.tabImageSettings.UseVisualStyleBackColor = True
        '
        'ckbImageOutput
        '
        resources.ApplyResources(Me.ckbImageOutput, "ckbImageOutput")
        Me.ckbImageOutput.Checked = True
        Me.ckbImageOutput.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbImageOutput.Name = "ckbImageOutput"
        Me.ckbImageOutput.UseVisualStyleBackColor = True
        '
        'gbxSecondaryImage
        '
        Me.gbxSecondaryImage.Controls.Add(Me.Label10)
        Me.gbxSecondaryImage.Controls.Add(Me.cbxSecondaryImageType)
        resources.ApplyResources(Me.gbxSecondaryImage, "gbxSecondaryImage")
        Me.gbxSecondaryImage.Name = "gbxSecondaryImage"
        Me.gbxSecondaryImage.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cbxSecondaryImageType
        '
        Me.cbxSecondaryImageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSecondaryImageType.FormattingEnabled = True
        resources.ApplyResources(Me.cbxSecondaryImageType, "cbxSecondaryImageType")
        Me.cbxSecondaryImageType.Name = "cbxSecondaryImageType"
        '
        'gbxPrimaryImage
        '
        Me.gbxPrimaryImage.Controls.Add(Me.Label9)
        Me.gbxPrimaryImage.Controls.Add(Me.cbxPrimaryImageType)
        resources.ApplyResources(Me.gbxPrimaryImage, "gbxPrimaryImage")
        Me.gbxPrimaryImage.Name = "gbxPrimaryImage"
        Me.gbxPrimaryImage.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cbxPrimaryImageType
        '
        Me.cbxPrimaryImageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPrimaryImageType.FormattingEnabled = True
        resources.ApplyResources(Me.cbxPrimaryImageType, "cbxPrimaryImageType")
        Me.cbxPrimaryImageType.Name = "cbxPrimaryImageType"
        '
        'pnlOcrOutput
        '
        Me.pnlOcrOutput.Controls.Add(Me.rbnDefaultStorageOCR)
        Me.pnlOcrOutput.Controls.Add(Me.rbnCustomStorageOCR)
        resources.ApplyResources(Me.pnlOcrOutput, "pnlOcrOutput")
        Me.pnlOcrOutput.Name = "pnlOcrOutput"
        '
        'rbnDefaultStorageOCR
        '
        resources.ApplyResources(Me.rbnDefaultStorageOCR, "rbnDefaultStorageOCR")
        Me.rbnDefaultStorageOCR.Checked = True
        Me.rbnDefaultStorageOCR.Name = "rbnDefaultStorageOCR"
        Me.rbnDefaultStorageOCR.TabStop = True
        Me.rbnDefaultStorageOCR.UseVisualStyleBackColor = True
        '
        'rbnCustomStorageOCR
        '
        resources.ApplyResources(Me.rbnCustomStorageOCR, "rbnCustomStorageOCR")
        Me.rbnCustomStorageOCR.Name = "rbnCustomStorageOCR"
        Me.rbnCustomStorageOCR.UseVisualStyleBackColor = True
        '
        'txtOCROutput
        '
        resources.ApplyResources(Me.txtOCROutput, "txtOCROutput")
        Me.txtOCROutput.Name = "txtOCROutput"
        Me.txtOCROutput.ReadOnly = True
        '
        'pnlImageOutput
        '
        Me.pnlImageOutput.Controls.Add(Me.rbnDefaultStorageImage)
        Me.pnlImageOutput.Controls.Add(Me.rbnCustomStorageImage)
        resources.ApplyResources(Me.pnlImageOutput, "pnlImageOutput")
        Me.pnlImageOutput.Name = "pnlImageOutput"
        '
        'rbnDefaultStorageImage
        '
        resources.ApplyResources(Me.rbnDefaultStorageImage, "rbnDefaultStorageImage")
        Me.rbnDefaultStorageImage.Checked = True
        Me.rbnDefaultStorageImage.Name = "rbnDefaultStorageImage"
        Me.rbnDefaultStorageImage.TabStop = True
        Me.rbnDefaultStorageImage.UseVisualStyleBackColor = True
        '
        'rbnCustomStorageImage
        '
        resources.ApplyResources(Me.rbnCustomStorageImage, "rbnCustomStorageImage")
        Me.rbnCustomStorageImage.Name = "rbnCustomStorageImage"
        Me.rbnCustomStorageImage.UseVisualStyleBackColor = True
        '
        'btnCustomBrowseImage
        '
        resources.ApplyResources(Me.btnCustomBrowseImage, "btnCustomBrowseImage")
        Me.btnCustomBrowseImage.Name = "btnCustomBrowseImage"
        Me.btnCustomBrowseImage.UseVisualStyleBackColor = True
        '
        'txtImageOutput
        '
        resources.ApplyResources(Me.txtImageOutput, "txtImageOutput")
        Me.txtImageOutput.Name = "txtImageOutput"
        Me.txtImageOutput.ReadOnly = True
        '
        'btnCustomBrowseOCR
        '
        resources.ApplyResources(Me.btnCustomBrowseOCR, "btnCustomBrowseOCR")
        Me.btnCustomBrowseOCR.Name = "btnCustomBrowseOCR"
        Me.btnCustomBrowseOCR.UseVisualStyleBackColor = True
        '
        'ckbOCROutput
        '
        resources.ApplyResources(Me.ckbOCROutput, "ckbOCROutput")
        Me.ckbOCROutput.Name = "ckbOCROutput"
        Me.ckbOCROutput.UseVisualStyleBackColor = True
        '
        'tabGeneralSettings
        '
        Me.tabGeneralSettings.Controls.Add(Me.ckbSkipExportEmptyField)
        Me.tabGeneralSettings.Controls.Add(Me.btnBrowseWorkingFolder)
        Me.tabGeneralSettings.Controls.Add(Me.txtWorkingFolder)
        Me.tabGeneralSettings.Controls.Add(Me.workingFolderLabel)
        Me.tabGeneralSettings.Controls.Add(Me.ckbSkipFirstPage)
        resources.ApplyResources(Me.tabGeneralSettings, "tabGeneralSettings")
        Me.tabGeneralSettings.Name = "tabGeneralSettings"
        Me.tabGeneralSettings.UseVisualStyleBackColor = True
        '
        'ckbSkipExportEmptyField
        '
        resources.ApplyResources(Me.ckbSkipExportEmptyField, "ckbSkipExportEmptyField")
        Me.ckbSkipExportEmptyField.Name = "ckbSkipExportEmptyField"
        Me.ckbSkipExportEmptyField.UseVisualStyleBackColor = True
        '
        'btnBrowseWorkingFolder
        '
        resources.ApplyResources(Me.btnBrowseWorkingFolder, "btnBrowseWorkingFolder")
        Me.btnBrowseWorkingFolder.Name = "btnBrowseWorkingFolder"
        Me.btnBrowseWorkingFolder.UseVisualStyleBackColor = True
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
        'ckbSkipFirstPage
        '
        resources.ApplyResources(Me.ckbSkipFirstPage, "ckbSkipFirstPage")
        Me.ckbSkipFirstPage.Name = "ckbSkipFirstPage"
        Me.ckbSkipFirstPage.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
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
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripLabel1
        '
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripSplitButton1, "ToolStripSplitButton1")
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'StandardToolStripMenuItem
        '
        Me.StandardToolStripMenuItem.Name = "StandardToolStripMenuItem"
        resources.ApplyResources(Me.StandardToolStripMenuItem, "StandardToolStripMenuItem")
        '
        'XmlToolStripMenuItem
        '
        Me.XmlToolStripMenuItem.Name = "XmlToolStripMenuItem"
        resources.ApplyResources(Me.XmlToolStripMenuItem, "XmlToolStripMenuItem")
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'SetupForm
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.SetupTabControl)
        Me.Controls.Add(Me.txtConnectorName)
        Me.Controls.Add(nameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.ShowIcon = False
        Me.SetupTabControl.ResumeLayout(False)
        Me.tabDefaultStorageSettings.ResumeLayout(False)
        Me.tabDefaultStorageSettings.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRetryNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxCustomFileName.ResumeLayout(False)
        Me.GroupBoxCustomFileName.PerformLayout()
        Me.tabStorageSetting.ResumeLayout(False)
        Me.tabStorageSetting.PerformLayout()
        Me.pnlWrapperSchema.ResumeLayout(False)
        Me.pnlWrapperSchema.PerformLayout()
        Me.pnlSchemaOutput.ResumeLayout(False)
        Me.pnlSchemaOutput.PerformLayout()
        Me.pnlSchema.ResumeLayout(False)
        Me.pnlSchema.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlTransformButton.ResumeLayout(False)
        Me.pnlCustomExtension.ResumeLayout(False)
        Me.pnlCustomExtension.PerformLayout()
        Me.tabDocumentSettings.ResumeLayout(False)
        Me.groupBatchField.ResumeLayout(False)
        Me.groupBatchField.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabImageSettings.ResumeLayout(False)
        Me.tabImageSettings.PerformLayout()
        Me.gbxSecondaryImage.ResumeLayout(False)
        Me.gbxSecondaryImage.PerformLayout()
        Me.gbxPrimaryImage.ResumeLayout(False)
        Me.gbxPrimaryImage.PerformLayout()
        Me.pnlOcrOutput.ResumeLayout(False)
        Me.pnlOcrOutput.PerformLayout()
        Me.pnlImageOutput.ResumeLayout(False)
        Me.pnlImageOutput.PerformLayout()
        Me.tabGeneralSettings.ResumeLayout(False)
        Me.tabGeneralSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtConnectorName As System.Windows.Forms.TextBox
    Friend WithEvents SetupTabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabDefaultStorageSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabStorageSetting As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents tabDocumentSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabImageSettings As System.Windows.Forms.TabPage
    Friend WithEvents tabGeneralSettings As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCustomFileName As System.Windows.Forms.GroupBox
    Friend WithEvents btnCustom As System.Windows.Forms.Button
    Friend WithEvents txtDefaultStorageFolder As System.Windows.Forms.TextBox
    Friend WithEvents ckbLeadingZeroDecimal As System.Windows.Forms.CheckBox
    Friend WithEvents rbnCustomFileName As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDecimalFileName As System.Windows.Forms.RadioButton
    Friend WithEvents rbnStandardFileName As System.Windows.Forms.RadioButton
    Friend WithEvents kvbCustomFileName As Galtarix.TAPCommon.TAPControls.KCValueBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnErrorDuplicate As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRenameDuplicate As System.Windows.Forms.RadioButton
    Friend WithEvents rbnReplaceDuplicate As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ckbEnabeUNCRetry As System.Windows.Forms.CheckBox
    Friend WithEvents numWaitTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numRetryNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCustomBrowseXML As System.Windows.Forms.Button
    Friend WithEvents txtXMLOutput As System.Windows.Forms.TextBox
    Friend WithEvents rbnCustomStorageOCR As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDefaultStorageOCR As System.Windows.Forms.RadioButton
    Friend WithEvents btnCustomBrowseOCR As System.Windows.Forms.Button
    Friend WithEvents btnCustomBrowseImage As System.Windows.Forms.Button
    Friend WithEvents txtOCROutput As System.Windows.Forms.TextBox
    Friend WithEvents txtImageOutput As System.Windows.Forms.TextBox
    Friend WithEvents ckbOCROutput As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents StandardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxPrimaryImage As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbxPrimaryImageType As System.Windows.Forms.ComboBox
    Friend WithEvents gbxSecondaryImage As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbxSecondaryImageType As System.Windows.Forms.ComboBox
    Friend WithEvents txtWorkingFolder As System.Windows.Forms.TextBox
    Friend WithEvents workingFolderLabel As System.Windows.Forms.Label
    Friend WithEvents ckbSkipFirstPage As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseWorkingFolder As System.Windows.Forms.Button
    Friend WithEvents pnlOcrOutput As System.Windows.Forms.Panel
    Friend WithEvents pnlImageOutput As System.Windows.Forms.Panel
    Friend WithEvents rbnDefaultStorageImage As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCustomStorageImage As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnExportXslt As System.Windows.Forms.Button
    Friend WithEvents btnDeleteXslt As System.Windows.Forms.Button
    Friend WithEvents btnImportXslt As System.Windows.Forms.Button
    Friend WithEvents ckbAllowXslt As System.Windows.Forms.CheckBox
    Friend WithEvents btnDeleteAll As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lksDocumentAttribute As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents ckbGaltarixXsd As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSchemaOutput As System.Windows.Forms.Panel
    Friend WithEvents rbnDefaultStorageSchema As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCustomStorageSchema As System.Windows.Forms.RadioButton
    Friend WithEvents btnCustomBrowseSchema As System.Windows.Forms.Button
    Friend WithEvents txtSchemaOutput As System.Windows.Forms.TextBox
    Friend WithEvents pnlSchema As System.Windows.Forms.Panel
    Friend WithEvents rbnXSDSchema As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDTDSchema As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTransformButton As System.Windows.Forms.Panel
    Friend WithEvents pnlWrapperSchema As System.Windows.Forms.Panel
    Friend WithEvents ckbImageOutput As System.Windows.Forms.CheckBox
    Friend WithEvents cbxXMLDeclaration As System.Windows.Forms.ComboBox
    Friend WithEvents ckbXmlIndent As System.Windows.Forms.CheckBox
    Friend WithEvents ckbMultiDocumentMode As System.Windows.Forms.CheckBox
    Friend WithEvents kvbSingleXmlFileName As Galtarix.TAPCommon.TAPControls.KCValueBox
    Friend WithEvents optGrouBatchValues As System.Windows.Forms.RadioButton
    Friend WithEvents optBatchValuesInEachDocument As System.Windows.Forms.RadioButton
    Friend WithEvents groupBatchField As System.Windows.Forms.GroupBox
    Friend WithEvents pnlCustomExtension As System.Windows.Forms.Panel
    Friend WithEvents ckbCustomExtension As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomExtension As System.Windows.Forms.TextBox
    Friend WithEvents ckbSupportEmbeddedScript As System.Windows.Forms.CheckBox
    Friend WithEvents ckbSkipExportEmptyField As System.Windows.Forms.CheckBox
    Friend WithEvents ckbBOM As System.Windows.Forms.CheckBox
    Friend WithEvents rbnCustomStorageXML As System.Windows.Forms.RadioButton
    Friend WithEvents rbnDefaultStorageXML As System.Windows.Forms.RadioButton
End Class
