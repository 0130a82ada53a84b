''' <summary>
''' The setup form's tab order, the kinds of login failure and the custom property names and
''' values the image tab stores.
''' </summary>
Public Class Constants

    ''' <summary>
    ''' The tabs in SetupTabControl's order.
    ''' </summary>
    Public Enum TabPageIndex
        StorageTab = 0
        DestinationTab = 1
        DocumentTab = 2
        ImageTab = 3
        GeneralTab = 4
    End Enum

    Public Enum LoginFailureType
        Unknown = 0
        ConnectionTarget = 1
        Unauthorized = 2
    End Enum

    Public Const CPROP_IMAGE_TYPE As String = "Image_Type"
    Public Const CPROP_OCR_SELECTION As String = "OCR_SELECTION"
    Public Const OCR_SELECTION_TRUE As String = "True"
    Public Const OCR_SELECTION_FALSE As String = "False"

    ''' <summary>GaltarixPDFDocClassEnabled and TextFileEnabled of the setup data are 0 when off.</summary>
    Public Const PDF_IMPORT_DISABLED As Integer = 0
    Public Const TEXT_FILE_DISABLED As Integer = 0
End Class
