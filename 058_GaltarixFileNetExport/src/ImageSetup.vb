Imports System.Windows.Forms
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' This class is responsible for loading the setup data for the Image Tab on the Export setup
''' and as well as re-saving the data on Apply and OK buttons
''' </summary>
''' <remarks></remarks>
Friend Class ImageSetup
    Inherits TabSetup

    Private m_oBackend As BackendForm

    Sub New(ByVal connector As ConnectorInterface.IConnector, ByVal setupData As IReleaseSetupDataNet)
        MyBase.New(connector, setupData)

        ' Every tab built this way uses the form returned by BackendForm.GetInstance, whose state
        ' Save and VerifyData read.
        m_oBackend = BackendForm.GetInstance()
    End Sub
    ''' <summary>
    ''' Saving setup data for Image tab setup
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Save()
        ' The image type is stored both on the setup data and as a custom property.
        m_oSetupData.ImageType = m_oBackend.ImageType.ACValue
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, Constants.CPROP_IMAGE_TYPE, m_oBackend.ImageType.ACValue.ToString())
        If m_oBackend.IsOCREnable Then
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, Constants.CPROP_OCR_SELECTION, Constants.OCR_SELECTION_TRUE)
        Else
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, Constants.CPROP_OCR_SELECTION, Constants.OCR_SELECTION_FALSE)
        End If
    End Sub
    Public Overrides Sub Init()
        m_oBackend.InitImageTypeCombobox()
    End Sub

    ''' <summary>
    ''' Load setup data on the Image tab
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub LoadData()
        m_oBackend.InitImageTypeCombobox()

        Dim sImageTypeCaption As String = Galtarix.TAPCommon.TAPLib.CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "Image_Type")
        m_oBackend.SetImageType(sImageTypeCaption)
        ' Only the exact text "True" turns OCR on; any other stored text leaves it off.
        m_oBackend.IsOCREnable = Galtarix.TAPCommon.TAPLib.CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "OCR_SELECTION") = "True"

    End Sub
    Public Overrides Sub VerifyData()
        If String.IsNullOrEmpty(m_oBackend.ImageType.ACValue.ToString()) Then
            ' Throwing here ends VerifyData, so no PDF or OCR warning is shown.
            Throw New MissingImageTypeException(My.Resources.MissingImageType)
        End If
        ' Check if the Imported select OCR  option is enabled And GaltarixPDF Image type is not selected. If so, show a warning message
        Dim bEnablePDFImport As Boolean = (m_oSetupData.GaltarixPDFDocClassEnabled <> Constants.PDF_IMPORT_DISABLED)
        Dim imageType As String = m_oBackend.ImageType.ToString()

        ' The image type is matched by its caption, since ImageTypeDef.ToString returns the
        ' caption, so renaming that caption changes which branch warns.
        If imageType <> My.Resources.GaltarixPDF And bEnablePDFImport Then
            ' Mismatches with the document class's PDF setting only warn; VerifyData goes on and
            ' does not block saving.
            MessageBox.Show(My.Resources.PdfNotEnabled, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        ElseIf imageType = My.Resources.GaltarixPDF And Not bEnablePDFImport Then
            MessageBox.Show(My.Resources.PdfEnabled, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

        ' Check if the OCR option matches the text file setting. If not, show a warning message
        Dim sMessage As String = Nothing
        ' Each combination where the OCR option disagrees with the text file setting gets its own
        ' warning, naming the document class.
        If m_oSetupData.TextFileEnabled = Constants.TEXT_FILE_DISABLED Then
            If m_oBackend.IsOCREnable Then
                sMessage = String.Format(My.Resources.OcrNotEnabled, m_oSetupData.DocClassName)
                MessageBox.Show(sMessage, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            If m_oBackend.IsOCREnable = False Then
                sMessage = String.Format(My.Resources.OcrEnabled, m_oSetupData.DocClassName)
                MessageBox.Show(sMessage, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub
End Class

''' <summary>
''' This class defines what properties exist when defining an image type.
''' </summary>
''' <remarks></remarks>
Public Class ImageTypeDef

    Private m_oACvalue As AC_IMAGE_TYPE
    Private m_strCaption As String
    Private m_nIndex As Integer

    Sub New(ByVal caption As String, ByVal ACValue As AC_IMAGE_TYPE, ByVal index As Integer)
        m_strCaption = caption
        m_oACvalue = ACValue
        m_nIndex = index
    End Sub
    Public ReadOnly Property Index As Integer
        Get
            Return m_nIndex
        End Get
    End Property
    Public ReadOnly Property ACValue As AC_IMAGE_TYPE
        Get
            Return m_oACvalue
        End Get
    End Property
    ''' <summary>
    ''' VerifyData compares this caption with resource text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_strCaption
    End Function
End Class
