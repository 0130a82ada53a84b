' Binds one SetupForm dialog to a release setup data object and keeps the pair as a single shared
' instance, so other code can reach the dialog's controls and settings. Callers create it with
' GetInstance(form, data), fetch it later with the parameterless GetInstance, and discard it with
' ClearInstance. InitImageTypeCombobox fills the primary image-type list from the setup data's
' available types, and the secondary list is rebuilt from whichever primary type is selected.
' Previous combo indexes are stored whenever an item is selected in code. The class also builds
' the default storage folder path, reorders and removes tree nodes, and checks the OCR, XSLT and
' custom-extension settings, throwing typed exceptions when a setting must block the user.
Imports Galtarix.Xml.Export.Utility
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports System.Drawing
Imports System.Reflection
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Backend form implementation
''' </summary>
Public Class BackendSetupForm

#Region "Contructor"
  'Internal Form
  Private m_oSetupForm As SetupForm

  'Singlethon pattern
  Private Shared m_oThisInstance As BackendSetupForm

  'Setupdata
  Private m_oSetupData As IReleaseSetupDataNet
#End Region

  ''' <summary>
  ''' These read-only properties return the form's controls themselves, so callers read and change
  ''' the dialog state directly through them.
  ''' </summary>
  Public ReadOnly Property ProduceByteOrderMarkCheckbox() As CheckBox
    Get
      Return m_oSetupForm.ckbBOM
    End Get
  End Property

  Public ReadOnly Property SupportEmbeddedScriptWithinXSLTCheckbox As CheckBox
    Get
      Return m_oSetupForm.ckbSupportEmbeddedScript
    End Get
  End Property
  Public ReadOnly Property IsOCREnabled As Boolean
    Get
      ' Returns only the checked state, not the control; VerifyOcr compares this value with the
      ' setup data's text-file flag.
      Return m_oSetupForm.ckbOCROutput.Checked
    End Get
  End Property
  Public ReadOnly Property CustomFileLink() As KCValueBox
    Get
      ' Returns the same value box as CustomFileName.
      Return m_oSetupForm.kvbCustomFileName
    End Get
  End Property
  Public ReadOnly Property SingleXmlFilenameLink() As KCValueBox
    Get
      Return m_oSetupForm.kvbSingleXmlFileName
    End Get
  End Property
  Public ReadOnly Property AllowXsltCheckBox() As CheckBox
    Get
      Return m_oSetupForm.ckbAllowXslt
    End Get
  End Property

  Public ReadOnly Property WrapperSchemalPanel() As Panel
    Get
      Return m_oSetupForm.pnlWrapperSchema
    End Get
  End Property
  Public ReadOnly Property CustomExtensionCheckbox As CheckBox
    Get
      Return m_oSetupForm.ckbCustomExtension
    End Get
  End Property
  Public ReadOnly Property CustomExtensionTextBox As TextBox
    Get
      Return m_oSetupForm.txtCustomExtension
    End Get
  End Property

  Public ReadOnly Property ImageStorageEnabled As CheckBox
    Get
      ' Despite its name, this returns the image output checkbox control rather than a Boolean.
      Return m_oSetupForm.ckbImageOutput
    End Get
  End Property

#Region "Buttons on Custom element dialog"
  Public ReadOnly Property DeleteAllButton As Button
    Get
      Return m_oSetupForm.btnDeleteAll
    End Get
  End Property
  Public ReadOnly Property DeleteButton As Button
    Get
      Return m_oSetupForm.btnDelete
    End Get
  End Property


#End Region

  ''' <summary>
  ''' Save connector name in the Backend page
  ''' </summary>
  Public Sub SaveOveral()
    ' Copies the connector name from the text box into the setup data; LoadOveral copies it back
    ' the other way.
    m_oSetupData.Name = m_oSetupForm.txtConnectorName.Text

  End Sub
  ''' <summary>
  ''' Load connector name in the Backend page
  ''' </summary>
  Public Sub LoadOveral()
    m_oSetupForm.txtConnectorName.Text = m_oSetupData.Name
  End Sub
  ''' <summary>
  ''' Notification:This module is singleton pattern
  ''' </summary>
  Protected Sub New(ByRef form As SetupForm, ByVal _setupData As IReleaseSetupDataNet)
    ' The constructor is Protected, so outside code obtains an instance only through GetInstance,
    ' which holds one shared object.
    m_oSetupForm = form
    m_oSetupData = _setupData
  End Sub
#Region "Variable define"
  ''' <summary >
  ''' Get/ Set the is mtif_lzw option enable
  ''' </summary>
  Private isMTIFF_LZWEnable As Boolean = False

  ''' <summary >
  ''' Get/ Set the setupform Connectors form
  ''' </summary>
  Public ReadOnly Property SetupForm() As SetupForm
    Get
      Return m_oSetupForm
    End Get
  End Property

  ''' <summary >
  ''' Get/ Set the SkipFirst Page Checkbox
  ''' </summary>
  Public Property IsSkipFirstPage() As Boolean
    Get
      Return m_oSetupForm.ckbSkipFirstPage.Checked
    End Get
    Set(ByVal value As Boolean)
      m_oSetupForm.ckbSkipFirstPage.Checked = value
    End Set
  End Property

  ''' <summary >
  ''' Get/ SetRemoveEmptyElements option
  ''' </summary>
  Public Property IsSkipExportingEmptyIndexFieldValues() As Boolean
    Get
      Return m_oSetupForm.ckbSkipExportEmptyField.Checked
    End Get
    Set(ByVal value As Boolean)
      m_oSetupForm.ckbSkipExportEmptyField.Checked = value
    End Set
  End Property

  ''' <summary >
  ''' Get/ set multi-document mode is enable
  ''' </summary>
  Public Property IsEnableMultiDocumentMode() As Boolean
    Get
      Return m_oSetupForm.ckbMultiDocumentMode.Checked
    End Get
    Set(ByVal value As Boolean)
      ' Setting this property also enables or disables the batch-field group. The getter reads
      ' only the checkbox, so toggling the checkbox some other way leaves the group unchanged.
      m_oSetupForm.ckbMultiDocumentMode.Checked = value
      m_oSetupForm.groupBatchField.Enabled = value
    End Set
  End Property

  ''' <summary >
  ''' Get/ set remove duplicate batch field
  ''' </summary>
  Public Property IsRemoveDuplicateBatchFields() As Boolean
    Get
      Return m_oSetupForm.optGrouBatchValues.Checked
    End Get
    Set(ByVal value As Boolean)
      m_oSetupForm.optGrouBatchValues.Checked = value
    End Set
  End Property
  ''' <summary>
  ''' These hold the last selection made in code for the two image-type lists; SetImageType,
  ''' SetSecondType and SetSelectedSecondaryImageType update them each time they select an item.
  ''' </summary>
  Private _PrimaryImageTypeSelectedIndexPrevious As Integer
  Private _SecondaryImageTypeSelectedIndexPrevious As Integer


  ''' <summary >
  ''' Get/ set the index passed by selectedindexchanged event handler of Primary Image Type
  ''' CR 300B
  ''' </summary>
  Public Property PrimaryImageTypeSelectedIndexPrevious() As Integer
    Get
      Return _PrimaryImageTypeSelectedIndexPrevious
    End Get
    Set(ByVal value As Integer)
      _PrimaryImageTypeSelectedIndexPrevious = value
    End Set
  End Property

  ''' <summary >
  ''' Get/ set the index passed by selectedindexchanged event handler of Secondary Image Type
  ''' CR 300B
  ''' </summary>
  Public Property SecondaryImageTypeSelectedIndexPrevious() As Integer
    Get
      Return _SecondaryImageTypeSelectedIndexPrevious
    End Get
    Set(ByVal value As Integer)
      _SecondaryImageTypeSelectedIndexPrevious = value
    End Set
  End Property

#End Region

#Region "Properties For Unit Tests"


  ''' <summary >
  ''' Get the DocumentClass Tap link in Setup
  ''' </summary>
  Public ReadOnly Property DocumentTapLink() As TAPLinks
    Get
      ' Exposes the document-attribute link control; SetControlFocus can move focus to a
      ' destination inside a link of this type.
      Return m_oSetupForm.lksDocumentAttribute
    End Get
  End Property

  ''' <summary >
  ''' Get the schema checkbox in Setup
  ''' </summary>
  Public ReadOnly Property SchemaCheckbox() As CheckBox
    Get
      Return m_oSetupForm.ckbGaltarixXsd
    End Get
  End Property
  Public ReadOnly Property SchemaCustomStorageOption() As RadioButton
    Get
      Return m_oSetupForm.rbnCustomStorageSchema
    End Get
  End Property

  Public ReadOnly Property SchemaStorageFolder() As TextBox
    Get
      Return m_oSetupForm.txtSchemaOutput
    End Get
  End Property

  Public ReadOnly Property SchemaXSDOption() As RadioButton
    Get
      Return m_oSetupForm.rbnXSDSchema
    End Get
  End Property

  Public ReadOnly Property SchemaDTDOption() As RadioButton
    Get
      Return m_oSetupForm.rbnDTDSchema
    End Get
  End Property

  'FileNameSection
  Public ReadOnly Property StandardFileNameOption() As RadioButton
    Get
      Return m_oSetupForm.rbnStandardFileName
    End Get
  End Property
  Public ReadOnly Property DecimalFileNameOption() As RadioButton
    Get
      Return m_oSetupForm.rbnDecimalFileName
    End Get
  End Property
  Public ReadOnly Property CustomFileNameOption() As RadioButton
    Get
      Return m_oSetupForm.rbnCustomFileName
    End Get
  End Property

  Public ReadOnly Property CustomFileName() As KCValueBox
    Get
      Return m_oSetupForm.kvbCustomFileName
    End Get
  End Property

  Public ReadOnly Property EnabledLeadingZero() As CheckBox
    Get
      Return m_oSetupForm.ckbLeadingZeroDecimal
    End Get
  End Property

  'Duplicate filename
  Public ReadOnly Property ReplaceDuplicateOption() As RadioButton
    Get
      Return m_oSetupForm.rbnReplaceDuplicate
    End Get
  End Property
  Public ReadOnly Property RenameDuplicateOption() As RadioButton
    Get
      Return m_oSetupForm.rbnRenameDuplicate
    End Get
  End Property
  Public ReadOnly Property ErrorDuplicateOption() As RadioButton
    Get
      Return m_oSetupForm.rbnErrorDuplicate
    End Get
  End Property

  'UNC Handle group box
  Public ReadOnly Property UNCHandleCheckBox() As CheckBox
    Get
      Return m_oSetupForm.ckbEnabeUNCRetry
    End Get
  End Property
  'Retry number
  Public Property RetryNumber() As String
    Get
      ' Returns the numeric control's Decimal value as text; for example, 3 gives "3".
      Return m_oSetupForm.numRetryNumber.Value.ToString
    End Get
    Set(ByVal value As String)
      ' Convert.ToDecimal throws FormatException on non-numeric text and returns 0 for Nothing. A
      ' value outside the control's Minimum..Maximum range raises ArgumentOutOfRangeException.
      m_oSetupForm.numRetryNumber.Value = Convert.ToDecimal(value)
    End Set
  End Property
  'Wait time
  Public Property WaitTime() As String
    Get
      Return m_oSetupForm.numWaitTime.Value.ToString
    End Get
    Set(ByVal value As String)
      ' Follows the same conversion rules as RetryNumber.
      m_oSetupForm.numWaitTime.Value = Convert.ToDecimal(value)
    End Set
  End Property
  Public ReadOnly Property XmlStorageFolder() As TextBox
    Get
      Return m_oSetupForm.txtXMLOutput
    End Get
  End Property
  Public ReadOnly Property XmlEncoding() As ComboBox
    Get
      Return m_oSetupForm.cbxXMLDeclaration
    End Get
  End Property
  Private _XmlEncodingPreviousIndex As Integer
  ''' <summary>
  ''' Holds a plain stored value. No method here assigns it, so it changes only when outside code
  ''' sets it.
  ''' </summary>
  Public Property XmlEncodingPreviousIndex() As Integer
    Get
      Return _XmlEncodingPreviousIndex
    End Get
    Set(ByVal value As Integer)
      _XmlEncodingPreviousIndex = value
    End Set
  End Property
  Public ReadOnly Property XmlIndent() As CheckBox
    Get
      Return m_oSetupForm.ckbXmlIndent
    End Get
  End Property

  Public ReadOnly Property ExportXsltButton() As Button
    Get
      Return m_oSetupForm.btnExportXslt
    End Get
  End Property
  Public ReadOnly Property ImageStorageFolder() As TextBox
    Get
      Return m_oSetupForm.txtImageOutput
    End Get
  End Property
  Public ReadOnly Property OcrStorageFolder() As TextBox
    Get
      Return m_oSetupForm.txtOCROutput
    End Get
  End Property
#Region "XML "
  Public ReadOnly Property XmlCustomStorageOption() As RadioButton
    Get
      Return m_oSetupForm.rbnCustomStorageXML
    End Get
  End Property
#End Region

#Region "Image  Group"
  Public ReadOnly Property ImageCustomStorageOption() As RadioButton
    Get
      Return m_oSetupForm.rbnCustomStorageImage
    End Get
  End Property

#End Region


#Region "OCR  Group"

  Public ReadOnly Property OcrCustomStorageOption() As RadioButton
    Get
      Return m_oSetupForm.rbnCustomStorageOCR
    End Get
  End Property
  Public ReadOnly Property OcrStorageEnabled() As CheckBox
    Get
      Return m_oSetupForm.ckbOCROutput
    End Get
  End Property
#End Region

#End Region

#Region "Properties"
  ''' <summary>
  ''' Singleton pattern
  ''' </summary>
  Public Shared Function GetInstance() As BackendSetupForm
    ' Returns Nothing until the two-argument overload has created the instance, and again after
    ' ClearInstance.
    Return BackendSetupForm.m_oThisInstance
  End Function
  Public Shared Function GetInstance(ByRef form As SetupForm, ByVal _setupData As IReleaseSetupDataNet) As BackendSetupForm
    ' Once an instance exists, the form and data arguments are ignored and the existing instance
    ' is returned; to bind a new form, call ClearInstance first.
    If BackendSetupForm.m_oThisInstance Is Nothing Then
      BackendSetupForm.m_oThisInstance = New BackendSetupForm(form, _setupData)
    End If
    Return BackendSetupForm.m_oThisInstance
  End Function


  ''' <summary>
  ''' Singleton pattern
  ''' </summary>
  Public Shared Sub ClearInstance()
    ' Drops the shared reference, so the next GetInstance(form, data) builds a fresh object bound
    ' to its arguments.
    BackendSetupForm.m_oThisInstance = Nothing
  End Sub

#End Region


  ' MODIFIED FOR CR-69 ON 06/06/2008
  Friend Sub SetDefaultStorageFolder()

    'Default storage folder = Data Path + "\Export\" or "C:\"
    Dim strDataPath As String = String.Empty
    ' If reading the server path fails for any reason, the path falls back to the C: root.
    Try
      strDataPath = KCUtil.GetACServerPath
    Catch ex As Exception
      strDataPath = "C:\"
    End Try

    ' When IsKTA is set, the server path is discarded and the C: root is used instead.
    If (m_oSetupForm.IsKTA) Then
      strDataPath = "C:\"
    End If

    ' Adds a trailing backslash so that "Export\" becomes a subfolder; for example, "D:\Data"
    ' becomes "D:\Data\".
    If Not strDataPath.EndsWith("\") Then
      strDataPath = strDataPath + "\"
    End If

    ' MODIFIED FOR CR-72 ON 06/11/2008
    Dim strPersistanceFolder As String = strDataPath + "Export\"
    ' When neither IsGaltarixExpress nor IsKTA is set, the default path gains placeholder
    ' subfolders; for example, "D:\Data\" yields "D:\Data\Export\{Batch Class Name}\{Document
    ' Class Name}\{Document ID}\". Otherwise the default is just the Export folder.
    If ((Not m_oSetupForm.IsGaltarixExpress) And Not m_oSetupForm.IsKTA) Then
      strDataPath = strPersistanceFolder + "{Batch Class Name}\{Document Class Name}\{Document ID}\"
    Else
      strDataPath = strPersistanceFolder
    End If

    'Set default storage folder
    m_oSetupForm.txtDefaultStorageFolder.Text = strDataPath

    'Set default storage folder Tag
    Dim oStorageFolderItem As New StorageFolderItem(strDataPath, strPersistanceFolder, "\")
    ' The Tag holds a StorageFolderItem built from the full default path and the bare Export base
    ' folder, so code that reads the Tag has both paths. The text box shows only the full one.
    m_oSetupForm.txtDefaultStorageFolder.Tag = oStorageFolderItem

  End Sub ' SetDefaultStorageFolder

#Region "CustomFileName"


  ''' <summary>
  ''' Added for Context menu
  ''' </summary>
  Friend Sub LoadCustomFileNameContextMenu()
    ' The setup data must actually be a ReleaseSetupDataAdapter, or this cast throws
    ' InvalidCastException. The value box receives the wrapped IReleaseSetupData, not the adapter.
    m_oSetupForm.kvbCustomFileName.oSetupData = CType(Me.m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData
  End Sub


  Friend Sub LoadSingleXmlFilenameContextMenu()
    ' Applies the same cast and the same rule as LoadCustomFileNameContextMenu, this time to the
    ' single-XML file name box.
    m_oSetupForm.kvbSingleXmlFileName.oSetupData = CType(Me.m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData
  End Sub
#End Region

#Region "Image Type Section"
  Public Property WorkingFolder() As String
    Get
      Return m_oSetupForm.txtWorkingFolder.Text
    End Get
    Set(ByVal value As String)
      m_oSetupForm.txtWorkingFolder.Text = value
    End Set
  End Property

  Public ReadOnly Property ImageType() As ImageTypeComboBoxItem
    Get
      ' Returns Nothing when no primary type is selected (SelectedIndex -1);
      ' InitSecondImageTypeCombobox then leaves the secondary list empty.
      If m_oSetupForm.cbxPrimaryImageType.SelectedIndex < 0 Then
        Return Nothing
      End If
      Return CType(m_oSetupForm.cbxPrimaryImageType.SelectedItem, ImageTypeComboBoxItem)
    End Get
  End Property

  Public ReadOnly Property SecondImageType() As ImageTypeComboBoxItem
    Get
      ' Applies the same rule to the secondary list: Nothing means no selection.
      If m_oSetupForm.cbxSecondaryImageType.SelectedIndex < 0 Then
        Return Nothing
      End If
      Return CType(m_oSetupForm.cbxSecondaryImageType.SelectedItem, ImageTypeComboBoxItem)
    End Get
  End Property

  Public Sub SetImageType(ByVal typeName As String)
    ' Looks for the entry whose enum name matches typeName, using a case-sensitive comparison; for
    ' example, "TIFF_G4" matches AC_IMAGE_TYPE.TIFF_G4. Only a match records the new index as the
    ' previous primary index.
    Dim isFoundItem As Boolean = False
    For Each item As ImageTypeComboBoxItem In m_oSetupForm.cbxPrimaryImageType.Items
      If (item.Type.ToString = typeName) Then
        m_oSetupForm.cbxPrimaryImageType.SelectedItem = item
        ' CR 300B
        PrimaryImageTypeSelectedIndexPrevious = m_oSetupForm.cbxPrimaryImageType.SelectedIndex
        isFoundItem = True
        Exit For
      End If
    Next
    ' An unknown name selects the first entry instead, and this branch leaves the stored previous
    ' index unchanged. The list must be filled first, because setting index 0 on an empty ComboBox
    ' throws ArgumentOutOfRangeException.
    If Not isFoundItem Then
      m_oSetupForm.cbxPrimaryImageType.SelectedIndex = 0
    End If
  End Sub

  Public Sub SetSecondType(ByVal typeName As String)
    ' Mirrors SetImageType for the secondary list. InitSecondImageTypeCombobox rebuilds that list
    ' from the primary choice, so call this after the rebuild, or a valid name may not be found.
    Dim isFoundItem As Boolean = False
    For Each item As ImageTypeComboBoxItem In m_oSetupForm.cbxSecondaryImageType.Items
      If (item.Type.ToString = typeName) Then
        m_oSetupForm.cbxSecondaryImageType.SelectedItem = item
        ' CR 300B
        SecondaryImageTypeSelectedIndexPrevious = m_oSetupForm.cbxSecondaryImageType.SelectedIndex
        isFoundItem = True
        Exit For
      End If
    Next
    ' Falls back to the first secondary entry. In lists built by InitSecondImageTypeCombobox this
    ' is never NONE, because NONE is always added last.
    If Not isFoundItem Then
      m_oSetupForm.cbxSecondaryImageType.SelectedIndex = 0
    End If

  End Sub
  ''' <summary>
  '''  This  function is modified on CR-85
  ''' </summary>
  Public Sub InitImageTypeCombobox()

    ' Items are appended without clearing, so each call adds another full set. The order is: two
    ' multipage TIFF entries, multipage JPEG unless IsGaltarixExpress, LZW if available, then the
    ' single-page TIFF and JPG types, with PDF last.
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffG4, AC_IMAGE_TYPE.MTIFF_G4))
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffUncompressed, AC_IMAGE_TYPE.MTIFF_RAW))
    If Not m_oSetupForm.IsGaltarixExpress Then
      m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffJPEG, AC_IMAGE_TYPE.MTIFF_JPEG))
    End If
    ' LZW is offered only when the setup data lists it among its image types. The loop stops at
    ' the first match and sets isMTIFF_LZWEnable, which InitSecondImageTypeCombobox reads, so this
    ' method must run before the secondary list is built.
    For Each oImagetype As Object In m_oSetupData.ImageTypes
      If GetImageType(oImagetype) = AC_IMAGE_TYPE.MTIFF_LZW Then
        m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffLZWCompression, AC_IMAGE_TYPE.MTIFF_LZW))
        isMTIFF_LZWEnable = True
        Exit For
      End If
    Next

    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffG4, AC_IMAGE_TYPE.TIFF_G4))
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffUncompressed, AC_IMAGE_TYPE.TIFF_RAW))
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffJPEGCompression, AC_IMAGE_TYPE.TIFF_JPEG))
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.JPGJPEGCompression, AC_IMAGE_TYPE.JPG_JPEG))
    m_oSetupForm.cbxPrimaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.GaltarixPDF, AC_IMAGE_TYPE.GALTARIX_PDF))


  End Sub

  Private Function GetImageType(ByVal imageTypeItem As Object) As AC_IMAGE_TYPE
    Dim retVal As AC_IMAGE_TYPE
    ' Reads Type late-bound from the untyped item and converts it to Int32 before narrowing it to
    ' the enum; a Type value that cannot be converted makes Convert.ToInt32 throw.
    retVal = Convert.ToInt32(imageTypeItem.Type)
    Return retVal
  End Function

  ''' <summary>
  ''' This  function is modified on CR-85, CR-96
  ''' </summary>
  Public Sub InitSecondImageTypeCombobox(ByVal oImageTypeDef As ImageTypeComboBoxItem)
    ' The list is cleared first, so each primary change replaces the entries instead of adding to
    ' them. With no primary selection the list stays empty, without even NONE.
    m_oSetupForm.cbxSecondaryImageType.Items.Clear()
    If oImageTypeDef Is Nothing Then
      Exit Sub
    End If

    ' A multipage primary offers the single-page types and PDF. A PDF primary offers every TIFF
    ' and JPG type but not PDF. Any other primary, meaning single-page TIFF or JPG, offers the
    ' multipage types plus PDF. Multipage JPEG is hidden under IsGaltarixExpress, and LZW appears
    ' only if InitImageTypeCombobox found it.
    Select Case oImageTypeDef.Type
      Case AC_IMAGE_TYPE.MTIFF_G4, AC_IMAGE_TYPE.MTIFF_RAW, AC_IMAGE_TYPE.MTIFF_JPEG, AC_IMAGE_TYPE.MTIFF_LZW

        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffG4, AC_IMAGE_TYPE.TIFF_G4))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffUncompressed, AC_IMAGE_TYPE.TIFF_RAW))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffJPEGCompression, AC_IMAGE_TYPE.TIFF_JPEG))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.JPGJPEGCompression, AC_IMAGE_TYPE.JPG_JPEG))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.GaltarixPDF, AC_IMAGE_TYPE.GALTARIX_PDF))

      Case AC_IMAGE_TYPE.GALTARIX_PDF

        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffG4, AC_IMAGE_TYPE.MTIFF_G4))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffUncompressed, AC_IMAGE_TYPE.MTIFF_RAW))
        If Not m_oSetupForm.IsGaltarixExpress Then
          m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffJPEG, AC_IMAGE_TYPE.MTIFF_JPEG))
        End If
        If isMTIFF_LZWEnable Then
          m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffLZWCompression, AC_IMAGE_TYPE.MTIFF_LZW))
        End If
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffG4, AC_IMAGE_TYPE.TIFF_G4))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffUncompressed, AC_IMAGE_TYPE.TIFF_RAW))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.TiffJPEGCompression, AC_IMAGE_TYPE.TIFF_JPEG))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.JPGJPEGCompression, AC_IMAGE_TYPE.JPG_JPEG))

      Case Else

        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffG4, AC_IMAGE_TYPE.MTIFF_G4))
        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffUncompressed, AC_IMAGE_TYPE.MTIFF_RAW))
        If Not m_oSetupForm.IsGaltarixExpress Then
          m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffJPEG, AC_IMAGE_TYPE.MTIFF_JPEG))
        End If
        If isMTIFF_LZWEnable Then
          m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.MultipageTiffLZWCompression, AC_IMAGE_TYPE.MTIFF_LZW))
        End If

        m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.GaltarixPDF, AC_IMAGE_TYPE.GALTARIX_PDF))

    End Select
    ' NONE is added for every primary type and selected as the default, which also stores its
    ' index as previous. For example, primary TIFF_G4 with IsGaltarixExpress set and no LZW gives
    ' MTIFF_G4, MTIFF_RAW, GALTARIX_PDF, NONE, so index 3 is selected and stored.
    m_oSetupForm.cbxSecondaryImageType.Items.Add(New ImageTypeComboBoxItem(My.Resources.Resources.NoneImageType, AC_IMAGE_TYPE.NONE))
    SetSelectedSecondaryImageType(AC_IMAGE_TYPE.NONE)
  End Sub


  Private Sub SetSelectedSecondaryImageType(ByVal acType As AC_IMAGE_TYPE)
    ' If acType is not in the list, nothing is selected and the stored previous index keeps its
    ' old value.
    If m_oSetupForm.cbxSecondaryImageType.Items.Count > 0 Then
      For Each item As ImageTypeComboBoxItem In m_oSetupForm.cbxSecondaryImageType.Items
        If item.Type = acType Then
          m_oSetupForm.cbxSecondaryImageType.SelectedItem = item
          ' CR 300B
          SecondaryImageTypeSelectedIndexPrevious = m_oSetupForm.cbxSecondaryImageType.SelectedIndex
          Exit For
        End If
      Next
    End If
  End Sub


  ''' <summary>
  ''' Set the selected primary image index
  ''' </summary>
  ''' <param name="iIndex"></param>
  Friend Sub SetSelectedPrimaryImageIndex(ByVal iIndex As Integer)
    ' Skipped on an empty list. On a non-empty list, iIndex must still be -1 or a valid position.
    If m_oSetupForm.cbxPrimaryImageType.Items.Count > 0 Then
      m_oSetupForm.cbxPrimaryImageType.SelectedIndex = iIndex
    End If
  End Sub


  Public Sub ChangeImageType()
    ' Rebuilds the secondary list from the current primary selection and resets it to NONE, so any
    ' secondary choice made earlier is lost.
    InitSecondImageTypeCombobox(ImageType)
  End Sub
#End Region

#Region "Custom indexField section"

  Public ReadOnly Property DefaultStorageFolder() As TextBox
    Get
      Return m_oSetupForm.txtDefaultStorageFolder
    End Get
  End Property

  ''' <summary>
  ''' Set the backcolor for treeview node
  ''' </summary>
  Public Sub AdjustTreeviewSelected(ByVal node As TreeNode, ByVal IsFocused As Boolean)
    ' A Nothing node is ignored. When the tree lacks focus, the node is painted in highlight
    ' colours so it still looks selected; when the tree has focus, plain window colours are
    ' restored.
    If node IsNot Nothing Then
      If IsFocused = False Then
        node.BackColor = SystemColors.Highlight
        node.ForeColor = SystemColors.HighlightText
      Else
        node.BackColor = SystemColors.Window
        node.ForeColor = SystemColors.WindowText
      End If
    End If
  End Sub

  ''' <summary>
  ''' Remove custom node
  ''' </summary>
  Public Sub RemoveCustomElementNode(ByVal node As TreeNode)
    ' A root node has no Parent and is left in place; node itself must not be Nothing.
    If node.Parent IsNot Nothing Then
      node.Parent.Nodes.Remove(node)
    End If
  End Sub

  ''' <summary>
  ''' Move node is inserted before pre-node
  ''' </summary>
  Public Sub MoveCustomNodeUp(ByVal node As TreeNode)
    ' Does nothing for a root node or for the first child. The node stays in the collection, and
    ' SwitchNode moves its previous sibling below it.
    If node.Parent IsNot Nothing AndAlso node.Parent.FirstNode IsNot node Then
      Dim oPreNode As TreeNode = node.PrevNode
      SwitchNode(node, oPreNode)
    End If
  End Sub

  ''' <summary>
  ''' Move the nodes down
  ''' </summary>
  ''' <param name="node">The node need to move down</param>
  Public Sub MoveCustomNodeDown(ByVal node As TreeNode)
    ' Mirrors MoveCustomNodeUp: the next sibling is moved above the node, and nothing happens for
    ' the last child.
    If node.Parent IsNot Nothing AndAlso node.Parent.LastNode IsNot node Then
      Dim oPreNode As TreeNode = node.NextNode
      SwitchNode(node, oPreNode)
    End If
  End Sub

  ''' <summary>
  ''' Switch the location of 2 nodes
  ''' </summary>
  Private Sub SwitchNode(ByRef oNode1 As TreeNode, ByRef oNode2 As TreeNode)
    ' Only oNode2 is removed and reinserted; oNode1 never leaves the collection. oNode2's index is
    ' captured before removal, because removing it shifts later indexes down by one.
    Dim iNode2Index As Integer = oNode2.Index
    ' Traced with children A,B,C,D: moving D up takes the last-child branch and gives A,B,D,C,
    ' while moving A down takes the first-child branch and gives B,A,C,D.
    If oNode1.Parent.FirstNode Is oNode1 Then
      'node1 is the first child
      oNode2.Remove()
      oNode1.Parent.Nodes.Insert(0, oNode2)
    ElseIf oNode1.Parent.LastNode Is oNode1 Then
      'node1 is the last
      oNode2.Remove()
      oNode1.Parent.Nodes.Add(oNode2)
    ElseIf oNode1.Index > iNode2Index Then
      'node1 is below node2
      oNode2.Remove()
      ' Moving C up: B (index 1) is removed, C drops to index 1, and B goes back in at index 2,
      ' giving A,C,B,D.
      oNode1.Parent.Nodes.Insert(oNode1.Index + 1, oNode2)
    Else
      'node1 is above node 2
      oNode2.Remove()
      ' Moving B down: C is removed and reinserted at B's index 1, which pushes B to index 2 and
      ' gives A,C,B,D.
      oNode1.Parent.Nodes.Insert(oNode1.Index, oNode2)
    End If
  End Sub

  Public Function CheckForUnusedIndexFields() As Boolean

    ' Returns True unconditionally; no index fields are examined.
    Return True
  End Function

  Public Function CheckForUnusedBatchFields() As Boolean

    ' Returns True unconditionally; no batch fields are examined.
    Return True
  End Function


  ''' <summary>
  ''' Enable Apply Buttonon SetupForm 
  ''' </summary>
  Public Sub EnableAppyButton()
    ' Delegates to the form, which owns the Apply button state.
    m_oSetupForm.EnableAppyButton()
  End Sub


  ''' <summary>
  ''' Set focus to control when there is invalid value
  ''' </summary>
  ''' <param name="tab">This tab will be selected</param>
  ''' <param name="ctl">This ctrl will be set focus</param>
  ''' <param name="destinationID">Destination ID for tap Link</param>
  Public Sub SetControlFocus(ByVal tab As TabPage, ByVal ctl As Control, Optional ByVal destinationID As String = Nothing)
    If tab IsNot Nothing Then
      ' The tab is switched before focusing, because a control on a hidden tab page cannot take
      ' focus.
      m_oSetupForm.SetupTabControl.SelectedTab = tab
    End If

    ctl.Focus()

    'Select all invalid text
    If TypeOf ctl Is TextBox Then
      ' Selects the whole text so the user can overwrite the invalid value in one step.
      CType(ctl, TextBox).SelectionStart = 0
      CType(ctl, TextBox).SelectionLength = ctl.Text.Length
    End If

    ' An omitted destinationID is Nothing, which VB string comparison treats as equal to
    ' String.Empty, so no link is focused. When an ID is passed, ctl must be a TAPLinks, or the
    ' cast throws InvalidCastException.
    If destinationID <> String.Empty Then
      CType(ctl, TAPLinks).SetLinkFocus(destinationID)
    End If

  End Sub

  ''' <summary>
  ''' Pop out the notification if wrong ocr setting is opted
  ''' </summary>
  Public Function VerifyOcr() As Boolean

    Dim msg As String = String.Empty
    Dim msgTitle As String = String.Empty
    ' Only warns. It compares the setup data's text-file flag with the OCR checkbox and shows an
    ' exclamation box for either mismatch: text files off with OCR checked, or text files on with
    ' OCR unchecked. It always returns True, so callers never get a failure from it.
    If Not m_oSetupData.TextFileEnabled Then
      If IsOCREnabled Then
        MessageBox.Show(String.Format(My.Resources.Resources.OcrNotEnabled, m_oSetupData.DocClassName), My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    Else
      If (Not (IsOCREnabled)) Then
        MessageBox.Show(String.Format(My.Resources.Resources.OcrEnabled, m_oSetupData.DocClassName), My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    End If

    Return True
  End Function

  ''' <summary>
  ''' Pop out the message and throw Exception if XSLT Data is empty
  ''' </summary>
  Public Function VerifyXSLTData(ByVal XsltData As String) As Boolean

    Dim msg As String = String.Empty
    Dim msgTitle As String = String.Empty
    ' Fails only when XSLT is allowed and the data is Nothing or empty. The message box is shown
    ' before EmptyXSLTDataException is thrown, so callers receive the exception after the user has
    ' already seen the error. Otherwise returns True.
    If AllowXsltCheckBox.Checked AndAlso String.IsNullOrEmpty(XsltData) = True Then
      Dim errMess As String = My.Resources.Resources.ErrorXsltFileMissing
      MessageBox.Show(errMess, My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      Throw New EmptyXSLTDataException(errMess)
    End If

    Return True
  End Function


  ''' <summary>
  ''' Pop out the message and Throw Exception if wrong custom extentsion setting is opted 
  ''' </summary>
  Public Sub VerifyCustomExtension()

    Dim strCheckingResult As String = String.Empty
    ' The extension is trimmed first, so whitespace-only text counts as blank.
    Dim extendFileName As String = CustomExtensionTextBox.Text.Trim()
    ' The check runs only when both XSLT and the custom extension are enabled; otherwise any text
    ' in the box is accepted.
    If (AllowXsltCheckBox.Checked AndAlso CustomExtensionCheckbox.Checked) Then

      ' Blank text shows an error and then throws CustomExtensionException carrying the same
      ' resource message.
      If String.IsNullOrEmpty(extendFileName) Then
        strCheckingResult = My.Resources.Resources.ErrorCustomExtensionBlank
        MessageBox.Show(strCheckingResult, My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Dim errorMsg As String = My.Resources.Resources.ErrorCustomExtensionBlank
        Throw New CustomExtensionException(errorMsg)
      End If

      ' Verify the extension string does not contain unsupported characters
      If FileUtil.FileNameHasIgnoreChar(extendFileName) Then
        ' The extension has invalid characters

        MessageBox.Show(My.Resources.Resources.InvalidExtension, My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Characters rejected by FileUtil.FileNameHasIgnoreChar raise CustomExtensionException
        ' after the message box, the same way as the blank case.
        strCheckingResult = My.Resources.Resources.InvalidExtension
        Throw New CustomExtensionException(strCheckingResult)
      End If

    End If
  End Sub


  ''' <summary>
  ''' Get the text value in string between " { } "
  ''' </summary>
  ''' <param name="strSource"></param>
  Public Function GetText(ByVal strSource As String) As String
    ' Returns strSource with every {...} segment removed, scanning brace pairs left to right;
    ' lastElement marks the end of the last segment consumed. Example "a{b}c": the first pass
    ' finds { at 1 and } at 3 and keeps "a", and the second pass finds no further { and appends
    ' "c", giving "ac".
    Dim firstElement As Integer = 0
    Dim lastElement As Integer = -1
    Dim sReturnValue As String = String.Empty
    Do
      Dim previousLast As Integer = lastElement
      ' Because the search starts just past the previous closing brace, a { inside an earlier
      ' segment is never seen again.
      firstElement = strSource.IndexOf("{"c, (previousLast + 1))
      If firstElement > previousLast Then
        lastElement = strSource.IndexOf("}"c, (firstElement + 1))
      Else
        lastElement = strSource.IndexOf("}"c, (previousLast + 1))
      End If
      ' Appends the text between the end of the previous segment and the next {. For "{x}" this
      ' appends an empty string, and the final pass after index 2 appends the empty tail, giving
      ' "".
      If firstElement > previousLast Then
        sReturnValue += strSource.Substring(previousLast + 1, firstElement - previousLast - 1)
      ElseIf (firstElement = -1) AndAlso (previousLast > 0) Then
        ' After the last pair, the rest of the string is kept; the previousLast > 0 test stops
        ' this branch from firing on the first pass.
        sReturnValue = sReturnValue + strSource.Substring(previousLast + 1)
      Else
        ' Reached only when the first pass finds no {, so "abc" comes back unchanged.
        sReturnValue = strSource
      End If
    Loop While firstElement >= 0 And lastElement >= 0
    ' The loop ends as soon as either brace is missing, so text after an unclosed { is dropped:
    ' "ab{c" returns "ab".
    Return sReturnValue
  End Function

#End Region


End Class
