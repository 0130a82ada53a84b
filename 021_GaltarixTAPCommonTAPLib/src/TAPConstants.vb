''' <summary>
''' Shared constants for image formats, file extensions and document layouts. TAP_IMAGE_FORMAT
''' counts up implicitly from 0, so its first seventeen members line up with AC_IMAGE_TYPE 0 to 16,
''' GALTARIX_PDF is 200 and the PDF kinds run 995 to 999. NONE, however, is 10000 where
''' AC_IMAGE_TYPE uses -1. Extensions carry no leading dot, and DocumentStructure runs 0 to 4 from
''' NONE.
''' </summary>
Public Class TAPConstants
    Enum TAP_IMAGE_FORMAT
        TAP_FORMAT_MTIFF_G4
        TAP_FORMAT_MTIFF_G31D
        TAP_FORMAT_MTIFF_RAW
        TAP_FORMAT_MTIFF_G32D
        TAP_FORMAT_MTIFF_TIFF2
        TAP_FORMAT_MTIFF_JPEG
        TAP_FORMAT_TIFF_G4
        TAP_FORMAT_TIFF_G31D
        TAP_FORMAT_TIFF_RAW
        TAP_FORMAT_TIFF_G32D
        TAP_FORMAT_TIFF_TIFF2
        TAP_FORMAT_TIFF_JPEG
        TAP_FORMAT_PCX_PACKBYTES
        TAP_FORMAT_BMP_PACKDIB
        TAP_FORMAT_JPG_JPEG
        TAP_FORMAT_CALS_G4
        TAP_FORMAT_MTIFF_LZW
        TAP_FORMAT_GALTARIX_PDF = 200
        TAP_FORMAT_PDF_SINGLE = 995
        TAP_FORMAT_PDF_MULTI
        TAP_FORMAT_PDF_JPEG
        TAP_FORMAT_PDF_PCX
        TAP_FORMAT_PDF
        TAP_FORMAT_NONE = 10000
    End Enum

    Public Const TIF_EXTENSION = "TIF"
    Public Const TIFF_EXTENSION = "TIFF"
    Public Const PCX_EXTENSION = "PCX"
    Public Const JPG_EXTENSION = "JPG"
    Public Const PDF_EXTENSION = "PDF"
    Public Const TXT_EXTENSION = "TXT"

    Public Const PATTERN_PREFIX = "#!@@!#"
    Public Const REPOSITORY_DOCUMENT_ID = "REPOSITORY_DOCUMENT_ID"
    Public Const REPOSITORY_DOCUMENT_ID_KC_VALUE = "{Repository Document ID}"

    Enum DocumentStructure
        NONE
        SINGLE_PAGE
        MULTI_PAGE
        COMPOUND
        PDF
    End Enum
End Class
