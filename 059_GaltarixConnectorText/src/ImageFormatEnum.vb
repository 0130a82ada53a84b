''' <summary>
''' Unvalued members take 0 to 3, and 4, 10, 13 and 15 are unused. Inserting or reordering
''' members before MTIFF_JPEG shifts the numbers that any stored or cast value maps to.
''' </summary>
Public Enum ImageFormatEnum
    MTIFF_G4                       ' Group 4 (G4) Multipage TIFF image
    MTIFF_G31D                     ' Group 3 1D (MH) Multipage TIFF image
    MTIFF_RAW                      ' Uncompressed Multipage TIFF image
    MTIFF_G32D                     '  Group 3 2D (MR) Multipage TIFF image
    MTIFF_JPEG = 5                 ' JPEG compressed multipage TIFF image
    TIFF_G4 = 6                    ' Group 4 (G4) single-page TIFF image
    TIFF_G31D = 7                  ' Group 3 1D (MH) single-page TIFF image
    TIFF_RAW = 8                   '  Uncompressed single-page TIFF image
    TIFF_G32D = 9                  ' Group 3 2D (MR) single-page TIFF image
    TIFF_JPEG = 11                 ' JPEG compressed single-page TIFF image
    PCX_PACKBYTES = 12             ' RLE compressed single-page PCX image
    JPG_JPEG = 14                  ' Single-page JPEG image
    MTIFF_LZW = 16                 ' LZW compressed TIFF image 
End Enum
