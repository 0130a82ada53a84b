Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' The image tab: the image type the document is released in (custom property "ImageType") and
''' the type of the extra copy released as an attachment ("Secondary Image Type", NONE for none).
''' </summary>
Public Class ImageSetup
    Inherits TabSetup

    ''' <summary>
    ''' Both the saved value meaning "no attachment" and the Name of the first entry in the
    ''' attachment list.
    ''' </summary>
    Private Const NO_ATTACHMENT As String = "NONE"

    ''' <summary>
    ''' Stay -1, meaning no selection, until Init or LoadData records the current index.
    ''' </summary>
    Public Property ImageTypeSelectedIndexPrevious As Integer = -1
    Public Property AttachmentImageTypeSelectedIndexPrevious As Integer = -1

    Public Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)
        MyBase.New(setupData, setupForm)
    End Sub

    ''' <summary>
    ''' An image type offered in a list; the list shows its caption.
    ''' </summary>
    Private Class ImageTypeItem
        ''' <summary>
        ''' Name is the AC_IMAGE_TYPE member name used for matching and saving; the caption is only
        ''' shown.
        ''' </summary>
        Public ReadOnly Name As String
        Private ReadOnly m_strCaption As String

        Public Sub New(ByVal name As String, ByVal caption As String)
            Me.Name = name
            m_strCaption = caption
        End Sub

        Public Overrides Function ToString() As String
            Return m_strCaption
        End Function
    End Class

    ''' <summary>
    ''' The batch class's image types, then Galtarix PDF.
    ''' </summary>
    Private Function AvailableImageTypes() As List(Of ImageTypeItem)
        Dim items As New List(Of ImageTypeItem)
        ' With no batch-class image types, the list holds only Galtarix PDF, which is appended
        ' last in every case.
        If m_oSetupData.ImageTypes IsNot Nothing Then
            For Each oImageType As Object In m_oSetupData.ImageTypes
                Dim eType As AC_IMAGE_TYPE = CType(oImageType.Type, AC_IMAGE_TYPE)
                items.Add(New ImageTypeItem(eType.ToString(), CStr(oImageType.Description)))
            Next
        End If
        items.Add(New ImageTypeItem(AC_IMAGE_TYPE.GALTARIX_PDF.ToString(), My.Resources.GaltarixPdf))
        Return items
    End Function

    Public Overrides Sub Init()
        FillImageTypes()
        ' Selects the first type; the list always holds at least Galtarix PDF, so the count is
        ' never 0 here.
        If m_oSetupForm.cboImageSetting.Items.Count > 0 Then m_oSetupForm.cboImageSetting.SelectedIndex = 0
        ImageTypeSelectedIndexPrevious = m_oSetupForm.cboImageSetting.SelectedIndex
        ' Rebuilds the attachment list and resets it to NONE.
        ChangeImageType()
    End Sub

    Public Overrides Function LoadData() As Boolean
        FillImageTypes()
        ' If the stored name matches no entry, the list stays unselected after being cleared, and
        ' VerifyData then throws.
        SelectByName(m_oSetupForm.cboImageSetting, CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "ImageType"))
        ImageTypeSelectedIndexPrevious = m_oSetupForm.cboImageSetting.SelectedIndex
        ' Must run before the attachment is selected: it rebuilds that list and resets it to NONE,
        ' which would discard the stored choice.
        ChangeImageType()
        SelectByName(m_oSetupForm.cbImageAttachmentSetting, CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type"))
        AttachmentImageTypeSelectedIndexPrevious = m_oSetupForm.cbImageAttachmentSetting.SelectedIndex
        Return True
    End Function

    Private Sub FillImageTypes()
        m_oSetupForm.cboImageSetting.Items.Clear()
        m_oSetupForm.cboImageSetting.Items.AddRange(AvailableImageTypes().ToArray())
    End Sub

    ''' <summary>
    ''' Refills the attachment list for the chosen image type: no attachment, or any other type.
    ''' </summary>
    Public Sub ChangeImageType()
        Dim oSelected As ImageTypeItem = TryCast(m_oSetupForm.cboImageSetting.SelectedItem, ImageTypeItem)
        m_oSetupForm.cbImageAttachmentSetting.Items.Clear()
        m_oSetupForm.cbImageAttachmentSetting.Items.Add(New ImageTypeItem(NO_ATTACHMENT, My.Resources.NoAttachment))
        For Each oItem As ImageTypeItem In AvailableImageTypes()
            ' Offers every type except the main one; for example, a TIFF main type yields NONE
            ' followed by all other types but TIFF, and no main selection offers all types.
            If oSelected Is Nothing OrElse oItem.Name <> oSelected.Name Then m_oSetupForm.cbImageAttachmentSetting.Items.Add(oItem)
        Next
        m_oSetupForm.cbImageAttachmentSetting.SelectedIndex = 0
        AttachmentImageTypeSelectedIndexPrevious = 0
        ' Runs during Init and LoadData too, so loading also enables Apply.
        m_oSetupForm.EnableAppyButton()
    End Sub

    Public Overrides Sub VerifyData()
        ' Only the main type is required; a missing attachment choice is saved as NONE.
        If m_oSetupForm.cboImageSetting.SelectedItem Is Nothing Then
            Throw New MissingImageTypeException(My.Resources.MissingImageType)
        End If
    End Sub

    Public Overrides Sub Save()
        Dim oImage As ImageTypeItem = CType(m_oSetupForm.cboImageSetting.SelectedItem, ImageTypeItem)
        ' Converts the stored member name back to the enum value.
        m_oSetupData.ImageType = CType([Enum].Parse(GetType(AC_IMAGE_TYPE), oImage.Name), AC_IMAGE_TYPE)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "ImageType", oImage.Name)
        Dim oAttachment As ImageTypeItem = TryCast(m_oSetupForm.cbImageAttachmentSetting.SelectedItem, ImageTypeItem)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Secondary Image Type", If(oAttachment Is Nothing, NO_ATTACHMENT, oAttachment.Name))
    End Sub

    ''' <summary>
    ''' The first matching name wins; with no match the selection is left as it was, and every item
    ''' must be an ImageTypeItem.
    ''' </summary>
    Private Shared Sub SelectByName(ByVal oCombo As ComboBox, ByVal strName As String)
        For i As Integer = 0 To oCombo.Items.Count - 1
            If CType(oCombo.Items(i), ImageTypeItem).Name = strName Then
                oCombo.SelectedIndex = i
                Return
            End If
        Next
    End Sub
End Class
