''' <summary>
''' Numbers image and PDF output formats: NONE is -1, the TIFF, PCX, BMP, JPG and CALS kinds 0 to
''' 16, and PDF kinds 200 and 995 to 999.
''' </summary>
Public Enum AC_IMAGE_TYPE
    NONE = -1
    MTIFF_G4 = 0
    MTIFF_G31D = 1
    MTIFF_RAW = 2
    MTIFF_G32D = 3
    MTIFF_TIFF2 = 4
    MTIFF_JPEG = 5
    TIFF_G4 = 6
    TIFF_G31D = 7
    TIFF_RAW = 8
    TIFF_G32D = 9
    TIFF_TIFF2 = 10
    TIFF_JPEG = 11
    PCX_PACKBYTES = 12
    BMP_PACKDIB = 13
    JPG_JPEG = 14
    CALS_G4 = 15
    MTIFF_LZW = 16
    GALTARIX_PDF = 200
    PDF_SINGLE = 995
    PDF_MULTI = 996
    PDF_JPEG = 997
    PDF_PCX = 998
    PDF = 999
End Enum
