' Binds the image page of the release setup: it fills a combo box with the image formats on offer
' and keeps an OCR checkbox in step with the setup data. InitImageTab builds the list and picks
' defaults for a new setup, while LoadImageTab rebuilds it and reselects the saved format.
' VerifyImageTab runs before SaveImageTab and only blocks when no format is selected; its other
' checks raise warnings. SaveImageTab writes the choice both to the ImageType field and, as the
' enum member's name, to the Image_Type custom property that LoadImageTab matches against.
Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib

Public Class ImageSetup
    Private _setupData As IReleaseSetupDataNet
    Private _connector As IConnector
    Private _imageTypeComboBox As ComboBox
    Private _OCRcheckbox As CheckBox

    Public Sub New(connector As IConnector, setupData As IReleaseSetupDataNet)
        _connector = connector
        _setupData = setupData
    End Sub

    Public WriteOnly Property ImageTypeComboBox As ComboBox
        Set(value As ComboBox)
            _imageTypeComboBox = value
        End Set
    End Property

    Public WriteOnly Property OCRcheckbox As CheckBox
        Set(value As CheckBox)
            _OCRcheckbox = value
        End Set
    End Property

    Friend Sub SaveImageTab()
        _setupData.ImageType = (CType(_imageTypeComboBox.SelectedItem, ImageTypeDef)).ACValue

        ' The custom property holds the enum's ToString form, so reload matches by name rather
        ' than number.
        CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Image_Type", CType(_imageTypeComboBox.SelectedItem, ImageTypeDef).ACValue.ToString)

        If _OCRcheckbox.Checked = True Then
            'The following custom property indicates whether the OCR selection is checked.
            CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "OCR_SELECTION", "True")

        Else

            CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "OCR_SELECTION", "False")
        End If
    End Sub

    Friend Sub InitImageTab()
        ' Prefers LZW when the list offers it and falls back to the first entry, multipage TIFF
        ' G4.
        InitImageTypeCombobox()

        'Find proper item with setting image type to LZW
        For Each image As ImageTypeDef In _imageTypeComboBox.Items
            If image.ACValue = AC_IMAGE_TYPE.MTIFF_LZW Then
                _imageTypeComboBox.SelectedIndex = image.Index
                Exit For
            End If
        Next

        If _imageTypeComboBox.SelectedIndex < 0 Then
            _imageTypeComboBox.SelectedIndex = 0
        End If

        ' OCR output can only be chosen when the document class produces text files.
        If _setupData.TextFileEnabled = 0 Then
            _OCRcheckbox.Enabled = False
        Else
            _OCRcheckbox.Enabled = True
        End If

    End Sub

    Friend Sub InitImageTypeCombobox()
        ' Each entry's index is the item count at the moment it is added, so Index always equals
        ' its combo position and can be assigned to SelectedIndex directly. With LZW present PDF
        ' ends up at 4, without it at 3.
        _imageTypeComboBox.Items.Clear()

        'Add always supported types

        _imageTypeComboBox.Items.Add(New ImageTypeDef(My.Resources.MultipageTiffG4, AC_IMAGE_TYPE.MTIFF_G4, _imageTypeComboBox.Items.Count))

        _imageTypeComboBox.Items.Add(New ImageTypeDef(My.Resources.MultipageTiffUncompressed, AC_IMAGE_TYPE.MTIFF_RAW, _imageTypeComboBox.Items.Count))

        _imageTypeComboBox.Items.Add(New ImageTypeDef(My.Resources.MultipageTiffJpeg, AC_IMAGE_TYPE.MTIFF_JPEG, _imageTypeComboBox.Items.Count))

        'Add LZW if enabled in Capture Options
        For Each acImageType As Object In _setupData.ImageTypes

            ' LZW is listed only when the setup's own image types include it, and at most once
            ' because of the Exit For.
            Dim imageType As AC_IMAGE_TYPE = GetImageType(acImageType)

            If imageType = AC_IMAGE_TYPE.MTIFF_LZW Then
                _imageTypeComboBox.Items.Add(New ImageTypeDef(My.Resources.MultipageTiffLZWCompression, AC_IMAGE_TYPE.MTIFF_LZW, _imageTypeComboBox.Items.Count))

                Exit For
            End If

        Next

        'Add PDF always 

        _imageTypeComboBox.Items.Add(New ImageTypeDef(My.Resources.GaltarixPdf, AC_IMAGE_TYPE.GALTARIX_PDF, _imageTypeComboBox.Items.Count))

    End Sub

    Friend Sub LoadImageTab()
        InitImageTypeCombobox()

        ' If the saved name matches no entry, for instance LZW saved but no longer offered,
        ' nothing is selected after the Clear and VerifyImageTab reports the missing type.
        Dim acImageTypeString = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "Image_Type")

        Dim found = False

        For Each image As ImageTypeDef In _imageTypeComboBox.Items

            If image.ACValue.ToString = acImageTypeString Then
                _imageTypeComboBox.SelectedIndex = image.Index
                found = True
                Exit For
            End If
        Next

        ' The stored OCR choice is read only when text files are enabled; otherwise the box stays
        ' disabled with its current check state.
        If _setupData.TextFileEnabled = 0 Then
            _OCRcheckbox.Enabled = False
        Else
            _OCRcheckbox.Enabled = True
            Dim ocrSelection = CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, "OCR_SELECTION")
            If ocrSelection = "True" Then
                _OCRcheckbox.Checked = True
            Else
                _OCRcheckbox.Checked = False

            End If
        End If

    End Sub

    Friend Sub VerifyImageTab()
        If _imageTypeComboBox.SelectedIndex = -1 Then
            Throw New MissingImageTypeException(My.Resources.MissingImageType)
        End If

        Dim galtarixPDFEnabled As Boolean = _setupData.GaltarixPDFDocClassEnabled <> 0

        ' The entry's ToString returns its caption, so PDF is recognised by comparing against the
        ' PDF resource text.
        Dim imageType As String = _imageTypeComboBox.Items(_imageTypeComboBox.SelectedIndex).ToString()

        ' The PDF mismatch is only a warning; verification still passes.
        If Not (imageType = My.Resources.GaltarixPdf) And galtarixPDFEnabled Then
            MessageBox.Show(My.Resources.PdfNotEnabled, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Dim message As String = Nothing


        ' Both branches warn when the OCR choice disagrees with whether the class produces text
        ' files, without stopping the save.
        If _setupData.TextFileEnabled = 0 Then
            If _OCRcheckbox.Checked = True Then
                message = String.Format(My.Resources.OcrNotEnabled, _setupData.DocClassName)

                MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            If Not _OCRcheckbox.Checked Then
                message = String.Format(My.Resources.OcrEnabled, _setupData.DocClassName)

                MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pairs a display caption with its image type enum and its position in the combo box.
    ''' </summary>
    Private Class ImageTypeDef
        Private _ACvalue As AC_IMAGE_TYPE
        Private _caption As String
        Private _index As Integer

        Public Sub New(caption As String, ACValue As AC_IMAGE_TYPE, index As Integer)
            _caption = caption
            _ACvalue = ACValue
            _index = index
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property ACValue As AC_IMAGE_TYPE
            Get
                Return _ACvalue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return _caption
        End Function
    End Class

    Private Function GetImageType(imageType As Object) As AC_IMAGE_TYPE
        ' The element is read late-bound through its Type member, converted to Int32 and then cast
        ' to the enum.
        Dim nImageType = Convert.ToInt32(imageType.Type)
        Return CType(nImageType, AC_IMAGE_TYPE)
    End Function
End Class
