''' <summary>
''' Text encodings a backend document can pick; zero, the default, means UTF8.
''' </summary>
Public Enum EncodingType As Integer
    UTF8
    UTF16
    ASCII
End Enum
