Namespace Global.Galtarix.SeparatorSheet.Forms
    ''' <summary>
    ''' The patch codes a separator sheet carries. The four low bits of a value are the code's four
    ''' bars, the first bar in bit 3: a set bit is a wide bar, a clear bit a narrow one.
    ''' </summary>
    Public Enum PatchCode
        None = 0
        PatchI = 3
        PatchII = 9
        PatchIII = 5
        PatchIV = 6
        PatchVI = 12
        PatchT = 10
    End Enum
End Namespace
