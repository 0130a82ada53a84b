' The designer part of SetupForm: the tabs and the controls BackendForm names.
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SetupForm
    Inherits BaseForm

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SetupToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderClassBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DocumentClassBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SetupTabControl = New System.Windows.Forms.TabControl()
        Me.tabStorageSettings = New System.Windows.Forms.TabPage()
        Me.destinationTab = New System.Windows.Forms.TabPage()
        Me.documentTab = New System.Windows.Forms.TabPage()
        Me.imageTab = New System.Windows.Forms.TabPage()
        Me.generalTab = New System.Windows.Forms.TabPage()
        Me.lblObjectStore = New System.Windows.Forms.Label()
        Me.cboObjectStore = New System.Windows.Forms.ComboBox()
        Me.lblRootPath = New System.Windows.Forms.Label()
        Me.txtRootPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.checkBoxUnfileDocuments = New System.Windows.Forms.CheckBox()
        Me.folderTreeView = New Galtarix.TAPCommon.TAPControls.TAPFolderDef()
        Me.lblFolderClass = New System.Windows.Forms.Label()
        Me.cboFolderClass = New System.Windows.Forms.ComboBox()
        Me.folderAttributes = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.lblDocumentClass = New System.Windows.Forms.Label()
        Me.cboDocumentClass = New System.Windows.Forms.ComboBox()
        Me.documentTAPLinks = New Galtarix.TAPCommon.TAPControls.TAPLinks()
        Me.grpDuplicates = New System.Windows.Forms.GroupBox()
        Me.optReleaseDupDoc = New System.Windows.Forms.RadioButton()
        Me.optFailDupDoc = New System.Windows.Forms.RadioButton()
        Me.optReplaceDupDoc = New System.Windows.Forms.RadioButton()
        Me.lblImageType = New System.Windows.Forms.Label()
        Me.imageTypeCombobox = New System.Windows.Forms.ComboBox()
        Me.chkOCR = New System.Windows.Forms.CheckBox()
        Me.chkSkipFirstPage = New System.Windows.Forms.CheckBox()
        Me.lblWorkingFolder = New System.Windows.Forms.Label()
        Me.txtWorkingFolder = New System.Windows.Forms.TextBox()
        Me.cboUseCMISRepositoryDocumentId = New System.Windows.Forms.CheckBox()
        Me.lblMultiValueSeperator = New System.Windows.Forms.Label()
        Me.txtMultiValueSeperator = New System.Windows.Forms.TextBox()
        Me.lblExecutionTimeout = New System.Windows.Forms.Label()
        Me.txtExecutionTimeout = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        With Me.SetupTabControl
            .Location = New Point(8, 8)
            .Size = New Size(584, 420)
            .Name = "SetupTabControl"
        End With
        Me.Controls.Add(Me.SetupTabControl)
        With Me.tabStorageSettings
            .Text = "Storage"
            .Name = "tabStorageSettings"
        End With
        Me.SetupTabControl.Controls.Add(Me.tabStorageSettings)
        With Me.destinationTab
            .Text = "Destination"
            .Name = "destinationTab"
        End With
        Me.SetupTabControl.Controls.Add(Me.destinationTab)
        With Me.documentTab
            .Text = "Document"
            .Name = "documentTab"
        End With
        Me.SetupTabControl.Controls.Add(Me.documentTab)
        With Me.imageTab
            .Text = "Image"
            .Name = "imageTab"
        End With
        Me.SetupTabControl.Controls.Add(Me.imageTab)
        With Me.generalTab
            .Text = "General"
            .Name = "generalTab"
        End With
        Me.SetupTabControl.Controls.Add(Me.generalTab)
        With Me.lblObjectStore
            .AutoSize = True
            .Location = New Point(12, 18)
            .Text = "&Object store:"
            .Name = "lblObjectStore"
        End With
        Me.tabStorageSettings.Controls.Add(Me.lblObjectStore)
        With Me.cboObjectStore
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Location = New Point(120, 15)
            .Size = New Size(300, 21)
            .Name = "cboObjectStore"
        End With
        Me.tabStorageSettings.Controls.Add(Me.cboObjectStore)
        With Me.lblRootPath
            .AutoSize = True
            .Location = New Point(12, 15)
            .Text = "&Root folder:"
            .Name = "lblRootPath"
        End With
        Me.destinationTab.Controls.Add(Me.lblRootPath)
        With Me.txtRootPath
            .ReadOnly = True
            .Location = New Point(100, 12)
            .Size = New Size(380, 20)
            .Name = "txtRootPath"
        End With
        Me.destinationTab.Controls.Add(Me.txtRootPath)
        With Me.btnBrowse
            .Location = New Point(486, 10)
            .Size = New Size(80, 23)
            .Text = "&Browse..."
            .Name = "btnBrowse"
        End With
        Me.destinationTab.Controls.Add(Me.btnBrowse)
        With Me.checkBoxUnfileDocuments
            .AutoSize = True
            .Location = New Point(100, 38)
            .Text = "Release documents &unfiled"
            .Name = "checkBoxUnfileDocuments"
        End With
        Me.destinationTab.Controls.Add(Me.checkBoxUnfileDocuments)
        With Me.folderTreeView
            .Location = New Point(12, 64)
            .Size = New Size(200, 320)
            .Name = "folderTreeView"
        End With
        Me.destinationTab.Controls.Add(Me.folderTreeView)
        With Me.lblFolderClass
            .AutoSize = True
            .Location = New Point(220, 67)
            .Text = "Folder &class:"
            .Name = "lblFolderClass"
        End With
        Me.destinationTab.Controls.Add(Me.lblFolderClass)
        With Me.cboFolderClass
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Enabled = False
            .Location = New Point(310, 64)
            .Size = New Size(256, 21)
            .DataSource = Me.FolderClassBindingSource
            .DisplayMember = "DisplayName"
            .ValueMember = "SymbolicName"
            .Name = "cboFolderClass"
        End With
        Me.destinationTab.Controls.Add(Me.cboFolderClass)
        With Me.folderAttributes
            .Location = New Point(220, 94)
            .Size = New Size(346, 290)
            .Name = "folderAttributes"
        End With
        Me.destinationTab.Controls.Add(Me.folderAttributes)
        With Me.lblDocumentClass
            .AutoSize = True
            .Location = New Point(12, 15)
            .Text = "&Document class:"
            .Name = "lblDocumentClass"
        End With
        Me.documentTab.Controls.Add(Me.lblDocumentClass)
        With Me.cboDocumentClass
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Location = New Point(120, 12)
            .Size = New Size(300, 21)
            .DataSource = Me.DocumentClassBindingSource
            .DisplayMember = "DisplayName"
            .ValueMember = "SymbolicName"
            .Name = "cboDocumentClass"
        End With
        Me.documentTab.Controls.Add(Me.cboDocumentClass)
        With Me.documentTAPLinks
            .Location = New Point(12, 42)
            .Size = New Size(554, 250)
            .Name = "documentTAPLinks"
        End With
        Me.documentTab.Controls.Add(Me.documentTAPLinks)
        With Me.grpDuplicates
            .Location = New Point(12, 298)
            .Size = New Size(554, 88)
            .Text = "When the document exists"
            .Name = "grpDuplicates"
        End With
        Me.documentTab.Controls.Add(Me.grpDuplicates)
        With Me.optReleaseDupDoc
            .AutoSize = True
            .Checked = True
            .Location = New Point(12, 18)
            .Text = "Release as a new &version"
            .Name = "optReleaseDupDoc"
        End With
        Me.grpDuplicates.Controls.Add(Me.optReleaseDupDoc)
        With Me.optFailDupDoc
            .AutoSize = True
            .Location = New Point(12, 40)
            .Text = "&Fail the release"
            .Name = "optFailDupDoc"
        End With
        Me.grpDuplicates.Controls.Add(Me.optFailDupDoc)
        With Me.optReplaceDupDoc
            .AutoSize = True
            .Location = New Point(12, 62)
            .Text = "&Replace the existing document"
            .Name = "optReplaceDupDoc"
        End With
        Me.grpDuplicates.Controls.Add(Me.optReplaceDupDoc)
        With Me.lblImageType
            .AutoSize = True
            .Location = New Point(12, 18)
            .Text = "Image &type:"
            .Name = "lblImageType"
        End With
        Me.imageTab.Controls.Add(Me.lblImageType)
        With Me.imageTypeCombobox
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Location = New Point(120, 15)
            .Size = New Size(300, 21)
            .Name = "imageTypeCombobox"
        End With
        Me.imageTab.Controls.Add(Me.imageTypeCombobox)
        With Me.chkOCR
            .AutoSize = True
            .Location = New Point(120, 44)
            .Text = "Release &OCR full text"
            .Name = "chkOCR"
        End With
        Me.imageTab.Controls.Add(Me.chkOCR)
        With Me.chkSkipFirstPage
            .AutoSize = True
            .Location = New Point(120, 68)
            .Text = "&Skip first page"
            .Name = "chkSkipFirstPage"
        End With
        Me.imageTab.Controls.Add(Me.chkSkipFirstPage)
        With Me.lblWorkingFolder
            .AutoSize = True
            .Location = New Point(12, 98)
            .Text = "&Working folder:"
            .Name = "lblWorkingFolder"
        End With
        Me.imageTab.Controls.Add(Me.lblWorkingFolder)
        With Me.txtWorkingFolder
            .Location = New Point(120, 95)
            .Size = New Size(300, 20)
            .Name = "txtWorkingFolder"
        End With
        Me.imageTab.Controls.Add(Me.txtWorkingFolder)
        With Me.cboUseCMISRepositoryDocumentId
            .AutoSize = True
            .Location = New Point(12, 15)
            .Text = "Return the repository document &ID with the idd_ prefix"
            .Name = "cboUseCMISRepositoryDocumentId"
        End With
        Me.generalTab.Controls.Add(Me.cboUseCMISRepositoryDocumentId)
        With Me.lblMultiValueSeperator
            .AutoSize = True
            .Location = New Point(12, 46)
            .Text = "&Multi-value separator:"
            .Name = "lblMultiValueSeperator"
        End With
        Me.generalTab.Controls.Add(Me.lblMultiValueSeperator)
        With Me.txtMultiValueSeperator
            .Location = New Point(180, 43)
            .Size = New Size(40, 20)
            .Name = "txtMultiValueSeperator"
        End With
        Me.generalTab.Controls.Add(Me.txtMultiValueSeperator)
        With Me.lblExecutionTimeout
            .AutoSize = True
            .Location = New Point(12, 76)
            .Text = "&Execution timeout (seconds):"
            .Name = "lblExecutionTimeout"
        End With
        Me.generalTab.Controls.Add(Me.lblExecutionTimeout)
        With Me.txtExecutionTimeout
            .Location = New Point(180, 73)
            .Size = New Size(70, 20)
            .Maximum = 3600
            .Name = "txtExecutionTimeout"
        End With
        Me.generalTab.Controls.Add(Me.txtExecutionTimeout)
        With Me.btnOK
            .Location = New Point(355, 436)
            .Size = New Size(75, 23)
            .Text = "OK"
            .Name = "btnOK"
        End With
        Me.Controls.Add(Me.btnOK)
        With Me.btnCancel
            .DialogResult = DialogResult.Cancel
            .Location = New Point(436, 436)
            .Size = New Size(75, 23)
            .Text = "Cancel"
            .Name = "btnCancel"
        End With
        Me.Controls.Add(Me.btnCancel)
        With Me.btnApply
            .Enabled = False
            .Location = New Point(517, 436)
            .Size = New Size(75, 23)
            .Text = "&Apply"
            .Name = "btnApply"
        End With
        Me.Controls.Add(Me.btnApply)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(600, 468)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileNet Release Setup"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents SetupToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents FolderClassBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DocumentClassBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SetupTabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabStorageSettings As System.Windows.Forms.TabPage
    Friend WithEvents destinationTab As System.Windows.Forms.TabPage
    Friend WithEvents documentTab As System.Windows.Forms.TabPage
    Friend WithEvents imageTab As System.Windows.Forms.TabPage
    Friend WithEvents generalTab As System.Windows.Forms.TabPage
    Friend WithEvents lblObjectStore As System.Windows.Forms.Label
    Friend WithEvents cboObjectStore As System.Windows.Forms.ComboBox
    Friend WithEvents lblRootPath As System.Windows.Forms.Label
    Friend WithEvents txtRootPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents checkBoxUnfileDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents folderTreeView As Galtarix.TAPCommon.TAPControls.TAPFolderDef
    Friend WithEvents lblFolderClass As System.Windows.Forms.Label
    Friend WithEvents cboFolderClass As System.Windows.Forms.ComboBox
    Friend WithEvents folderAttributes As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents lblDocumentClass As System.Windows.Forms.Label
    Friend WithEvents cboDocumentClass As System.Windows.Forms.ComboBox
    Friend WithEvents documentTAPLinks As Galtarix.TAPCommon.TAPControls.TAPLinks
    Friend WithEvents grpDuplicates As System.Windows.Forms.GroupBox
    Friend WithEvents optReleaseDupDoc As System.Windows.Forms.RadioButton
    Friend WithEvents optFailDupDoc As System.Windows.Forms.RadioButton
    Friend WithEvents optReplaceDupDoc As System.Windows.Forms.RadioButton
    Friend WithEvents lblImageType As System.Windows.Forms.Label
    Friend WithEvents imageTypeCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents chkOCR As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipFirstPage As System.Windows.Forms.CheckBox
    Friend WithEvents lblWorkingFolder As System.Windows.Forms.Label
    Friend WithEvents txtWorkingFolder As System.Windows.Forms.TextBox
    Friend WithEvents cboUseCMISRepositoryDocumentId As System.Windows.Forms.CheckBox
    Friend WithEvents lblMultiValueSeperator As System.Windows.Forms.Label
    Friend WithEvents txtMultiValueSeperator As System.Windows.Forms.TextBox
    Friend WithEvents lblExecutionTimeout As System.Windows.Forms.Label
    Friend WithEvents txtExecutionTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
End Class
