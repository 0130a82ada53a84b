' Image and OCR storage settings are carried between the release setup data and the controls of a
' shared backend setup form. Init obtains the backend instance and fills the image type lists, and
' it must run first because every other method dereferences m_oBackend. LoadData reads
' "True"/"False" custom properties and the storage links into the controls. Save writes the
' controls back as properties and adds one serialized destination link per enabled storage.
' VerifyData throws on invalid settings before saving. The two small classes below pair an image
' type value with the caption the combo boxes display.
Imports System
Imports System.Windows.Forms
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Xml.Export.Utility
Imports Galtarix.ReleaseLib
Imports Galtarix.Xml.Export.ConnectorInterface

Public Class TabImage
    Inherits TabBase

    Public Sub New(ByVal connector As IConnector, ByVal setupData As IReleaseSetupDataNet)

        MyBase.New(connector, setupData)

    End Sub

    Public Overrides Sub Init()

        ' Later calls on this tab reuse this one backend reference.
        m_oBackend = BackendSetupForm.GetInstance()

        m_oBackend.InitImageTypeCombobox()

        ' The first primary entry is selected before the secondary list is built, because that
        ' list is built from the current primary ImageType.
        m_oBackend.SetSelectedPrimaryImageIndex(0)
        m_oBackend.InitSecondImageTypeCombobox(m_oBackend.ImageType)

    End Sub


    Public Overrides Sub LoadData()

        Dim imageType As String
        Dim secondImageType As String

        ' The primary list is rebuilt before SetImageType so the stored value is applied to
        ' freshly filled items.
        m_oBackend.InitImageTypeCombobox()

        imageType = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "ImageType")

        secondImageType = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type")

        m_oBackend.SetImageType(imageType)

        ' The steps run in this order: primary type set, then ChangeImageType, then the secondary
        ' type. SetSecondType therefore acts after ChangeImageType has handled the new primary.
        m_oBackend.ChangeImageType()

        m_oBackend.SetSecondType(secondImageType)

        ' Flags match only the exact string "True". Any other value, including an empty or absent
        ' property, takes the Else branch and clears the checkbox.
        If "True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable Image Storage") Then
            Backend.ImageStorageEnabled.Checked = True

            If ("True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Image Custom Storage")) Then
                Backend.ImageCustomStorageOption.Checked = True
                ' Every link's destination is deserialized and the first
                ' StorageImageOutputDestination is taken. If no link matches, the folder text and
                ' Tag keep their previous values.
                Dim sourceDest = (From l As ILink In m_oSetupData.Links
                       Let d = DestinationSerializer.Deserialize(l.Destination)
                       Where TypeOf d Is StorageImageOutputDestination
                       Select New SourceStorageDestination(l.Source, CType(d, StorageDestination))).FirstOrDefault()
                If sourceDest IsNot Nothing Then
                    ' Link sources hold the fake path that Save produced with GetFakePath;
                    ' GetRealPath maps it back for display.
                    Dim realPath = DirectoryUtil.FixLinksPath.GetRealPath(sourceDest.Source)
                    Backend.ImageStorageFolder.Text = realPath
                    ' Save and VerifyData read this Tag back as a StorageFolderItem, so it must
                    ' hold one whenever the custom option is checked.
                    Backend.ImageStorageFolder.Tag = New StorageFolderItem(realPath, sourceDest.Destination.StaticPath, "\")
                End If
            Else
                Backend.ImageCustomStorageOption.Checked = False
            End If
        Else
            Backend.ImageStorageEnabled.Checked = False
        End If

        If ("True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Enable OCR Storage")) Then
            Backend.OcrStorageEnabled.Checked = True

            If ("True" = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "OCR Custom Storage")) Then
                Backend.OcrCustomStorageOption.Checked = True
                ' This mirrors the image branch, but it only picks StorageOCROutputDestination
                ' links.
                Dim sourceDest = (From l As ILink In m_oSetupData.Links
                       Let d = DestinationSerializer.Deserialize(l.Destination)
                       Where TypeOf d Is StorageOCROutputDestination
                       Select New SourceStorageDestination(l.Source, CType(d, StorageDestination))).FirstOrDefault()
                If sourceDest IsNot Nothing Then
                    Dim realPath = DirectoryUtil.FixLinksPath.GetRealPath(sourceDest.Source)
                    Backend.OcrStorageFolder.Text = realPath
                    Backend.OcrStorageFolder.Tag = New StorageFolderItem(realPath, sourceDest.Destination.StaticPath, "\")
                End If
            Else
                Backend.OcrCustomStorageOption.Checked = False
            End If
        Else
            Backend.OcrStorageEnabled.Checked = False
        End If

    End Sub

    Public Overrides Sub Save()

        If Backend.ImageStorageEnabled.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Image Storage", "True")
            Dim imageStorageFolder As StorageFolderItem
            If Backend.ImageCustomStorageOption.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Image Custom Storage", "True")
                ' DirectCast throws InvalidCastException if Tag holds another type. If Tag is
                ' Nothing, the DynamicFolder read below throws NullReferenceException instead.
                imageStorageFolder = DirectCast(Backend.ImageStorageFolder.Tag, StorageFolderItem)
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Image Custom Storage", "False")
                imageStorageFolder = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            End If

            Dim sdImg As New StorageImageOutputDestination
            ' Both the dynamic and the static folder parts are kept on the destination.
            sdImg.PathType = StaticDynamic.Both
            sdImg.DynamicPath = imageStorageFolder.DynamicFolder
            sdImg.StaticPath = imageStorageFolder.StaticFolder

            ' The link's source is a text constant holding the fake form of the destination path,
            ' and the destination is stored serialized. LoadData reverses both steps through
            ' Deserialize and GetRealPath.
            m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(sdImg.Path), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(sdImg))

            ' The type properties and the PDF flag are written only when a primary type is
            ' selected; otherwise those properties keep their earlier values.
            If m_oBackend.ImageType IsNot Nothing Then
                m_oSetupData.ImageType = m_oBackend.ImageType.Type
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ImageType", m_oBackend.ImageType.Type.ToString())
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type", m_oBackend.SecondImageType.Type.ToString())
                ' Or evaluates both sides. For example, a primary of GALTARIX_PDF writes "False"
                ' whatever the secondary is, and only when neither type is GALTARIX_PDF is "True"
                ' written.
                If m_oBackend.ImageType.Type = AC_IMAGE_TYPE.GALTARIX_PDF Or m_oBackend.SecondImageType.Type = AC_IMAGE_TYPE.GALTARIX_PDF Then
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Galtarix.TA.Export.SkipPDFPopulation", "False")
                Else
                    CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Galtarix.TA.Export.SkipPDFPopulation", "True")
                End If

            End If

        Else
            ' With storage disabled, the setup ImageType still takes the selected type. The custom
            ' properties, however, record NONE for both types, and PDF population is skipped.
            If m_oBackend.ImageType IsNot Nothing Then m_oSetupData.ImageType = m_oBackend.ImageType.Type
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ImageType", AC_IMAGE_TYPE.NONE.ToString())
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type", AC_IMAGE_TYPE.NONE.ToString())
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable Image Storage", "False")
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Galtarix.TA.Export.SkipPDFPopulation", "True")
        End If

        ' OCR storage follows the same folder-and-link steps as images but writes no type
        ' properties.
        If Backend.OcrStorageEnabled.Checked Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable OCR Storage", "True")
            Dim ocrStorageFolder As StorageFolderItem
            If Backend.OcrCustomStorageOption.Checked Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "OCR Custom Storage", "True")
                ocrStorageFolder = DirectCast(Backend.OcrStorageFolder.Tag, StorageFolderItem)
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "OCR Custom Storage", "False")
                ocrStorageFolder = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            End If

            Dim sdOcr As New StorageOCROutputDestination
            sdOcr.PathType = StaticDynamic.Both
            sdOcr.DynamicPath = ocrStorageFolder.DynamicFolder
            sdOcr.StaticPath = ocrStorageFolder.StaticFolder

            m_oSetupData.Links.Add(DirectoryUtil.FixLinksPath.GetFakePath(sdOcr.Path), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(sdOcr))
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Enable OCR Storage", "False")
        End If

    End Sub

    ''' <summary>
    ''' Exceptions here reject the settings, while the PDF checks only show a warning and let
    ''' verification go on.
    ''' </summary>
    Public Overrides Sub VerifyData()

        If m_oBackend.ImageStorageEnabled.Checked Then
            Dim imageStorageFolder As StorageFolderItem
            If Backend.ImageCustomStorageOption.Checked Then
                imageStorageFolder = DirectCast(Backend.ImageStorageFolder.Tag, StorageFolderItem)
            Else
                imageStorageFolder = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            End If
            Dim imgStorageDest As StorageImageOutputDestination
            imgStorageDest = New StorageImageOutputDestination
            imgStorageDest.DynamicPath = imageStorageFolder.DynamicFolder
            imgStorageDest.StaticPath = imageStorageFolder.StaticFolder
            ' The limit applies to the fake link path, not the real folder. A path whose fake form
            ' is 211 characters long throws; one of exactly 210 passes.
            If DirectoryUtil.FixLinksPath.GetFakePath(imgStorageDest.Path).Length > 210 Then
                Throw New ImageFolderExceedLengthException(My.Resources.Resources.FolderLengthExceed)
            End If

            ' ToString of a combo item returns its description, so an empty description counts as
            ' a missing image type.
            If String.IsNullOrEmpty(m_oBackend.ImageType.ToString()) Then
                Throw New MissingImageTypeException(My.Resources.Resources.MissingImageType)
            End If

            ' Any nonzero value of GaltarixPDFDocClassEnabled counts as enabled.
            Dim isGaltarixPDFEnabled = m_oSetupData.GaltarixPDFDocClassEnabled <> 0
            Dim strPrimaryImageTypeDescription = m_oBackend.ImageType.ToString()
            Dim strSecondaryImageTypeDescription = m_oBackend.SecondImageType.ToString()

            ' Types are compared by their displayed description against the resource caption, not
            ' by enum value. For example, a primary of GaltarixPDF with the flag at 0 gives the
            ' first warning. Neither type being PDF with the flag at 1 gives the second.
            If (strPrimaryImageTypeDescription = My.Resources.GaltarixPDF Or
                                strSecondaryImageTypeDescription = My.Resources.GaltarixPDF) _
                                              And Not isGaltarixPDFEnabled Then
                MessageBox.Show(My.Resources.GaltarixPDFNotEnabled, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ElseIf (strPrimaryImageTypeDescription <> My.Resources.GaltarixPDF) And
                                     (strSecondaryImageTypeDescription <> My.Resources.GaltarixPDF) _
                                              And isGaltarixPDFEnabled Then
                MessageBox.Show(My.Resources.GaltarixPDFNotExported, My.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        ' This check is keyed on IsOCREnabled, not on the OCR checkbox. The path length is checked
        ' before Backend.VerifyOcr runs.
        If m_oBackend.IsOCREnabled Then
            Dim ocrStorageFolder As StorageFolderItem
            If Backend.OcrCustomStorageOption.Checked Then
                ocrStorageFolder = DirectCast(Backend.OcrStorageFolder.Tag, StorageFolderItem)
            Else
                ocrStorageFolder = DirectCast(Backend.DefaultStorageFolder.Tag, StorageFolderItem)
            End If
            Dim ocrStorageDest = New StorageOCROutputDestination() With {
                .DynamicPath = ocrStorageFolder.DynamicFolder,
                .StaticPath = ocrStorageFolder.StaticFolder
            }
            If DirectoryUtil.FixLinksPath.GetFakePath(ocrStorageDest.Path).Length > 210 Then
                Throw New OcrFolderExceedLengthException(My.Resources.Resources.FolderLengthExceed)
            End If
            Backend.VerifyOcr()
        End If

    End Sub


    ''' <summary>
    ''' The secondary list is rebuilt from whatever primary type is selected now.
    ''' </summary>
    Public Sub RefreshSecondImageTypeCombobox()
        m_oBackend.InitSecondImageTypeCombobox(m_oBackend.ImageType)
    End Sub

    ''' <summary>
    ''' This returns True only when the current index differs from the remembered one. For example,
    ''' previous 0 and current 2 gives True. Paired with UpdatePrimaryPrevious, a caller can react
    ''' once per real change.
    ''' </summary>
    Public Function CanLoadPrimaryComboBox() As Boolean

        If (m_oBackend.PrimaryImageTypeSelectedIndexPrevious <> m_oBackend.SetupForm.cbxPrimaryImageType.SelectedIndex) Then

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Storing the current index makes CanLoadPrimaryComboBox return False until the selection
    ''' changes again.
    ''' </summary>
    Public Sub UpdatePrimaryPrevious()

        If (m_oBackend.PrimaryImageTypeSelectedIndexPrevious <> m_oBackend.SetupForm.cbxPrimaryImageType.SelectedIndex) Then

            m_oBackend.PrimaryImageTypeSelectedIndexPrevious = m_oBackend.SetupForm.cbxPrimaryImageType.SelectedIndex

        End If

    End Sub

    ''' <summary>
    ''' This is the same change test as the primary one, using the secondary combo box and its
    ''' remembered index.
    ''' </summary>
    Public Function CanLoadSecondaryComboBox() As Boolean

        If (m_oBackend.SecondaryImageTypeSelectedIndexPrevious <> m_oBackend.SetupForm.cbxSecondaryImageType.SelectedIndex) Then

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Storing the current index makes CanLoadSecondaryComboBox return False until the secondary
    ''' selection changes again.
    ''' </summary>
    Public Sub UpdateSecondaryPrevious()

        If (m_oBackend.SecondaryImageTypeSelectedIndexPrevious <> m_oBackend.SetupForm.cbxSecondaryImageType.SelectedIndex) Then

            m_oBackend.SecondaryImageTypeSelectedIndexPrevious = m_oBackend.SetupForm.cbxSecondaryImageType.SelectedIndex

        End If

    End Sub

End Class

''' <summary>
''' Combo box entry whose ToString returns the description, so the box shows the caption and
''' VerifyData can compare text.
''' </summary>
Public Class ImageTypeComboBoxItem

  Private m_strDescription As String
  Private m_eType As AC_IMAGE_TYPE

  ''' <summary>
  ''' Only Description and ACValue are copied from the definition; its Index is not kept.
  ''' </summary>
  Public Sub New(ByVal oImageType As ImageTypeDef)
    m_strDescription = oImageType.Description
    m_eType = oImageType.ACValue
  End Sub

  Public Sub New(ByVal strDescription As String, ByVal eType As AC_IMAGE_TYPE)
    m_strDescription = strDescription
    m_eType = eType
  End Sub

    Public Overrides Function ToString() As String
        Return m_strDescription
    End Function

    Public ReadOnly Property Description() As String
    Get
      Return m_strDescription
    End Get
  End Property

  Public ReadOnly Property Type() As AC_IMAGE_TYPE
    Get
      Return m_eType
    End Get
  End Property


End Class

''' <summary>
''' Image type definition holding a caption, a type value and an index, each set only by the
''' constructor.
''' </summary>
Public Class ImageTypeDef
  Private m_oACvalue As AC_IMAGE_TYPE
  Private m_strCaption As String
  Private m_iIndex As Integer

  Public Sub New(ByVal caption As String, ByVal ACValue As AC_IMAGE_TYPE, ByVal index As Integer)
    m_strCaption = caption
    m_oACvalue = ACValue
    m_iIndex = index
  End Sub

  Public ReadOnly Property Index() As Integer
    Get
      Return m_iIndex
    End Get
  End Property

  Public ReadOnly Property Description() As String
    Get
      Return m_strCaption
    End Get
  End Property

  Public ReadOnly Property ACValue() As AC_IMAGE_TYPE
    Get
      Return m_oACvalue
    End Get
  End Property

End Class
