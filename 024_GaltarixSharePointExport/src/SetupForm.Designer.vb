<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SetupTabControl = New System.Windows.Forms.TabControl()
        Me.destinationTab = New System.Windows.Forms.TabPage()
        Me.folderDocumentSetTab = New System.Windows.Forms.TabPage()
        Me.documentTab = New System.Windows.Forms.TabPage()
        Me.imageTab = New System.Windows.Forms.TabPage()
        Me.generalTab = New System.Windows.Forms.TabPage()
        Me.fixedDestRadioButton = New System.Windows.Forms.RadioButton()
        Me.fixedDestTextBox = New System.Windows.Forms.TextBox()
        Me.fixedDestBrowserButton = New System.Windows.Forms.Button()
        Me.dynamicDestRadioButton = New System.Windows.Forms.RadioButton()
        Me.subsiteUrlLabel = New System.Windows.Forms.Label()
        Me.subsiteUrlBox = New Galtarix.SharePoint.Export.KCValueBox()
        Me.libraryNameLabel = New System.Windows.Forms.Label()
        Me.libraryNameBox = New Galtarix.SharePoint.Export.KCValueBox()
        Me.folderNameLabel = New System.Windows.Forms.Label()
        Me.folderNameBox = New Galtarix.SharePoint.Export.KCValueBox()
        Me.folderTreeView = New Galtarix.TAPCommon.TAPControls.TAPFolderDef()
        Me.folderContentTypeLabel = New System.Windows.Forms.Label()
        Me.folderContentTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.contentTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.folderAttributesGroupBox = New System.Windows.Forms.GroupBox()
        Me.folderAttributes = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.documentContentTypeLabel = New System.Windows.Forms.Label()
        Me.documentContentTypeCombobox = New System.Windows.Forms.ComboBox()
        Me.documentTAPLinks = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.imageTypeLabel = New System.Windows.Forms.Label()
        Me.imageTypeCombobox = New System.Windows.Forms.ComboBox()
        Me.ocrCheckBox = New System.Windows.Forms.CheckBox()
        Me.workingFolderLabel = New System.Windows.Forms.Label()
        Me.workingFolderTextBox = New System.Windows.Forms.TextBox()
        Me.browseWorkingFolderButton = New System.Windows.Forms.Button()
        Me.skipFirstPageCheckBox = New System.Windows.Forms.CheckBox()
        Me.useWebdavCheckBox = New System.Windows.Forms.CheckBox()
        Me.localIdLabel = New System.Windows.Forms.Label()
        Me.localIdBox = New Galtarix.SharePoint.Export.KCValueBox()
        Me.alternateCredentialsCheckBox = New System.Windows.Forms.CheckBox()
        Me.selectRuntimeUserButton = New System.Windows.Forms.Button()
        Me.okButton = New System.Windows.Forms.Button()
        Me.formCancelButton = New System.Windows.Forms.Button()
        Me.applyButton = New System.Windows.Forms.Button()
        CType(Me.contentTypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.SetupTabControl.Name = "SetupTabControl"
        Me.destinationTab.Name = "destinationTab"
        Me.folderDocumentSetTab.Name = "folderDocumentSetTab"
        Me.documentTab.Name = "documentTab"
        Me.imageTab.Name = "imageTab"
        Me.generalTab.Name = "generalTab"
        Me.fixedDestRadioButton.Name = "fixedDestRadioButton"
        Me.fixedDestTextBox.Name = "fixedDestTextBox"
        Me.fixedDestBrowserButton.Name = "fixedDestBrowserButton"
        Me.dynamicDestRadioButton.Name = "dynamicDestRadioButton"
        Me.subsiteUrlLabel.Name = "subsiteUrlLabel"
        Me.subsiteUrlBox.Name = "subsiteUrlBox"
        Me.libraryNameLabel.Name = "libraryNameLabel"
        Me.libraryNameBox.Name = "libraryNameBox"
        Me.folderNameLabel.Name = "folderNameLabel"
        Me.folderNameBox.Name = "folderNameBox"
        Me.folderTreeView.Name = "folderTreeView"
        Me.folderContentTypeLabel.Name = "folderContentTypeLabel"
        Me.folderContentTypeComboBox.Name = "folderContentTypeComboBox"
        Me.folderAttributesGroupBox.Name = "folderAttributesGroupBox"
        Me.folderAttributes.Name = "folderAttributes"
        Me.documentContentTypeLabel.Name = "documentContentTypeLabel"
        Me.documentContentTypeCombobox.Name = "documentContentTypeCombobox"
        Me.documentTAPLinks.Name = "documentTAPLinks"
        Me.imageTypeLabel.Name = "imageTypeLabel"
        Me.imageTypeCombobox.Name = "imageTypeCombobox"
        Me.ocrCheckBox.Name = "ocrCheckBox"
        Me.workingFolderLabel.Name = "workingFolderLabel"
        Me.workingFolderTextBox.Name = "workingFolderTextBox"
        Me.browseWorkingFolderButton.Name = "browseWorkingFolderButton"
        Me.skipFirstPageCheckBox.Name = "skipFirstPageCheckBox"
        Me.useWebdavCheckBox.Name = "useWebdavCheckBox"
        Me.localIdLabel.Name = "localIdLabel"
        Me.localIdBox.Name = "localIdBox"
        Me.alternateCredentialsCheckBox.Name = "alternateCredentialsCheckBox"
        Me.selectRuntimeUserButton.Name = "selectRuntimeUserButton"
        Me.okButton.Name = "okButton"
        Me.formCancelButton.Name = "formCancelButton"
        Me.applyButton.Name = "applyButton"
        '
        'SetupTabControl
        '
        Me.SetupTabControl.Controls.AddRange(New System.Windows.Forms.Control() {Me.destinationTab, Me.folderDocumentSetTab, Me.documentTab, Me.imageTab, Me.generalTab})
        Me.SetupTabControl.Location = New System.Drawing.Point(8, 8)
        Me.SetupTabControl.Size = New System.Drawing.Size(624, 430)
        Me.destinationTab.Text = "Destination"
        Me.folderDocumentSetTab.Text = "Folders and Document Sets"
        Me.documentTab.Text = "Document"
        Me.imageTab.Text = "Image"
        Me.generalTab.Text = "General"
        '
        'destinationTab
        '
        Me.fixedDestRadioButton.Text = "Fixed destination"
        Me.fixedDestRadioButton.Location = New System.Drawing.Point(12, 12)
        Me.fixedDestRadioButton.Size = New System.Drawing.Size(300, 22)
        Me.fixedDestTextBox.Location = New System.Drawing.Point(32, 38)
        Me.fixedDestTextBox.Size = New System.Drawing.Size(460, 20)
        Me.fixedDestTextBox.ReadOnly = True
        Me.fixedDestBrowserButton.Text = "Browse..."
        Me.fixedDestBrowserButton.Location = New System.Drawing.Point(500, 36)
        Me.fixedDestBrowserButton.Size = New System.Drawing.Size(90, 24)
        Me.dynamicDestRadioButton.Text = "Dynamic destination"
        Me.dynamicDestRadioButton.Location = New System.Drawing.Point(12, 76)
        Me.dynamicDestRadioButton.Size = New System.Drawing.Size(300, 22)
        Me.subsiteUrlLabel.Text = "Subsite:"
        Me.subsiteUrlLabel.Location = New System.Drawing.Point(32, 108)
        Me.subsiteUrlLabel.Size = New System.Drawing.Size(100, 20)
        Me.subsiteUrlBox.Location = New System.Drawing.Point(140, 104)
        Me.subsiteUrlBox.Size = New System.Drawing.Size(450, 24)
        Me.libraryNameLabel.Text = "Library:"
        Me.libraryNameLabel.Location = New System.Drawing.Point(32, 140)
        Me.libraryNameLabel.Size = New System.Drawing.Size(100, 20)
        Me.libraryNameBox.Location = New System.Drawing.Point(140, 136)
        Me.libraryNameBox.Size = New System.Drawing.Size(450, 24)
        Me.folderNameLabel.Text = "Folder:"
        Me.folderNameLabel.Location = New System.Drawing.Point(32, 172)
        Me.folderNameLabel.Size = New System.Drawing.Size(100, 20)
        Me.folderNameBox.Location = New System.Drawing.Point(140, 168)
        Me.folderNameBox.Size = New System.Drawing.Size(450, 24)
        Me.destinationTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.fixedDestRadioButton, Me.fixedDestTextBox, Me.fixedDestBrowserButton, Me.dynamicDestRadioButton, _
            Me.subsiteUrlLabel, Me.subsiteUrlBox, Me.libraryNameLabel, Me.libraryNameBox, Me.folderNameLabel, Me.folderNameBox})
        '
        'folderDocumentSetTab
        '
        Me.folderTreeView.Location = New System.Drawing.Point(12, 12)
        Me.folderTreeView.Size = New System.Drawing.Size(590, 130)
        Me.folderContentTypeLabel.Text = "Content type:"
        Me.folderContentTypeLabel.Location = New System.Drawing.Point(12, 154)
        Me.folderContentTypeLabel.Size = New System.Drawing.Size(100, 20)
        Me.folderContentTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.folderContentTypeComboBox.DataSource = Me.contentTypeBindingSource
        Me.folderContentTypeComboBox.DisplayMember = "Name"
        Me.folderContentTypeComboBox.ValueMember = "Id"
        Me.folderContentTypeComboBox.Location = New System.Drawing.Point(120, 150)
        Me.folderContentTypeComboBox.Size = New System.Drawing.Size(300, 21)
        Me.folderAttributesGroupBox.Text = "Columns"
        Me.folderAttributesGroupBox.Location = New System.Drawing.Point(12, 180)
        Me.folderAttributesGroupBox.Size = New System.Drawing.Size(590, 210)
        Me.folderAttributes.Location = New System.Drawing.Point(6, 20)
        Me.folderAttributes.Size = New System.Drawing.Size(578, 180)
        Me.folderAttributesGroupBox.Controls.Add(Me.folderAttributes)
        Me.folderDocumentSetTab.AutoScroll = True
        Me.folderDocumentSetTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.folderTreeView, Me.folderContentTypeLabel, Me.folderContentTypeComboBox, Me.folderAttributesGroupBox})
        '
        'documentTab
        '
        Me.documentContentTypeLabel.Text = "Content type:"
        Me.documentContentTypeLabel.Location = New System.Drawing.Point(12, 16)
        Me.documentContentTypeLabel.Size = New System.Drawing.Size(100, 20)
        Me.documentContentTypeCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.documentContentTypeCombobox.Location = New System.Drawing.Point(120, 12)
        Me.documentContentTypeCombobox.Size = New System.Drawing.Size(300, 21)
        Me.documentTAPLinks.Location = New System.Drawing.Point(12, 44)
        Me.documentTAPLinks.Size = New System.Drawing.Size(590, 350)
        Me.documentTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.documentContentTypeLabel, Me.documentContentTypeCombobox, Me.documentTAPLinks})
        '
        'imageTab
        '
        Me.imageTypeLabel.Text = "Image format:"
        Me.imageTypeLabel.Location = New System.Drawing.Point(12, 16)
        Me.imageTypeLabel.Size = New System.Drawing.Size(100, 20)
        Me.imageTypeCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.imageTypeCombobox.Location = New System.Drawing.Point(120, 12)
        Me.imageTypeCombobox.Size = New System.Drawing.Size(300, 21)
        Me.ocrCheckBox.Text = "Export OCR full text file"
        Me.ocrCheckBox.Location = New System.Drawing.Point(12, 48)
        Me.ocrCheckBox.Size = New System.Drawing.Size(300, 22)
        Me.imageTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.imageTypeLabel, Me.imageTypeCombobox, Me.ocrCheckBox})
        '
        'generalTab
        '
        Me.workingFolderLabel.Text = "Release working folder:"
        Me.workingFolderLabel.Location = New System.Drawing.Point(12, 16)
        Me.workingFolderLabel.Size = New System.Drawing.Size(300, 20)
        Me.workingFolderTextBox.Location = New System.Drawing.Point(12, 38)
        Me.workingFolderTextBox.Size = New System.Drawing.Size(480, 20)
        Me.browseWorkingFolderButton.Text = "Browse..."
        Me.browseWorkingFolderButton.Location = New System.Drawing.Point(500, 36)
        Me.browseWorkingFolderButton.Size = New System.Drawing.Size(90, 24)
        Me.skipFirstPageCheckBox.Text = "Skip first page"
        Me.skipFirstPageCheckBox.Location = New System.Drawing.Point(12, 72)
        Me.skipFirstPageCheckBox.Size = New System.Drawing.Size(300, 22)
        Me.useWebdavCheckBox.Text = "Use WebDAV"
        Me.useWebdavCheckBox.Location = New System.Drawing.Point(12, 98)
        Me.useWebdavCheckBox.Size = New System.Drawing.Size(300, 22)
        Me.localIdLabel.Text = "Locale ID for managed metadata:"
        Me.localIdLabel.Location = New System.Drawing.Point(12, 132)
        Me.localIdLabel.Size = New System.Drawing.Size(300, 20)
        Me.localIdBox.Location = New System.Drawing.Point(12, 154)
        Me.localIdBox.Size = New System.Drawing.Size(300, 24)
        Me.alternateCredentialsCheckBox.Text = "Use other credentials during export"
        Me.alternateCredentialsCheckBox.Location = New System.Drawing.Point(12, 192)
        Me.alternateCredentialsCheckBox.Size = New System.Drawing.Size(300, 22)
        Me.selectRuntimeUserButton.Text = "Select User..."
        Me.selectRuntimeUserButton.Location = New System.Drawing.Point(320, 190)
        Me.selectRuntimeUserButton.Size = New System.Drawing.Size(110, 24)
        Me.generalTab.Controls.AddRange(New System.Windows.Forms.Control() {Me.workingFolderLabel, Me.workingFolderTextBox, Me.browseWorkingFolderButton, Me.skipFirstPageCheckBox, _
            Me.useWebdavCheckBox, Me.localIdLabel, Me.localIdBox, Me.alternateCredentialsCheckBox, Me.selectRuntimeUserButton})
        '
        'buttons
        '
        Me.okButton.Text = "OK"
        Me.okButton.Location = New System.Drawing.Point(376, 446)
        Me.okButton.Size = New System.Drawing.Size(80, 26)
        Me.formCancelButton.Text = "Cancel"
        Me.formCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.formCancelButton.Location = New System.Drawing.Point(464, 446)
        Me.formCancelButton.Size = New System.Drawing.Size(80, 26)
        Me.applyButton.Text = "Apply"
        Me.applyButton.Location = New System.Drawing.Point(552, 446)
        Me.applyButton.Size = New System.Drawing.Size(80, 26)
        '
        'SetupForm
        '
        Me.AcceptButton = Me.okButton
        Me.CancelButton = Me.formCancelButton
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.SetupTabControl, Me.okButton, Me.formCancelButton, Me.applyButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "SetupForm"
        CType(Me.contentTypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents SetupTabControl As System.Windows.Forms.TabControl
    Friend WithEvents destinationTab As System.Windows.Forms.TabPage
    Friend WithEvents folderDocumentSetTab As System.Windows.Forms.TabPage
    Friend WithEvents documentTab As System.Windows.Forms.TabPage
    Friend WithEvents imageTab As System.Windows.Forms.TabPage
    Friend WithEvents generalTab As System.Windows.Forms.TabPage
    Friend WithEvents fixedDestRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents fixedDestTextBox As System.Windows.Forms.TextBox
    Friend WithEvents fixedDestBrowserButton As System.Windows.Forms.Button
    Friend WithEvents dynamicDestRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents subsiteUrlLabel As System.Windows.Forms.Label
    Friend WithEvents subsiteUrlBox As Galtarix.SharePoint.Export.KCValueBox
    Friend WithEvents libraryNameLabel As System.Windows.Forms.Label
    Friend WithEvents libraryNameBox As Galtarix.SharePoint.Export.KCValueBox
    Friend WithEvents folderNameLabel As System.Windows.Forms.Label
    Friend WithEvents folderNameBox As Galtarix.SharePoint.Export.KCValueBox
    Friend WithEvents folderTreeView As Galtarix.TAPCommon.TAPControls.TAPFolderDef
    Friend WithEvents folderContentTypeLabel As System.Windows.Forms.Label
    Friend WithEvents folderContentTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents contentTypeBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents folderAttributesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents folderAttributes As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents documentContentTypeLabel As System.Windows.Forms.Label
    Friend WithEvents documentContentTypeCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents documentTAPLinks As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents imageTypeLabel As System.Windows.Forms.Label
    Friend WithEvents imageTypeCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents ocrCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents workingFolderLabel As System.Windows.Forms.Label
    Friend WithEvents workingFolderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents browseWorkingFolderButton As System.Windows.Forms.Button
    Friend WithEvents skipFirstPageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents useWebdavCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents localIdLabel As System.Windows.Forms.Label
    Friend WithEvents localIdBox As Galtarix.SharePoint.Export.KCValueBox
    Friend WithEvents alternateCredentialsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents selectRuntimeUserButton As System.Windows.Forms.Button
    Friend WithEvents okButton As System.Windows.Forms.Button
    Friend WithEvents formCancelButton As System.Windows.Forms.Button
    Friend WithEvents applyButton As System.Windows.Forms.Button
End Class
