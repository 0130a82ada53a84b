''' <summary>
''' Application name and description templates; callers replace the {ProductName} token before
''' display.
''' </summary>
Friend Module ResConst
    Public Const c_strApplicationName As String = "{ProductName} OCR Full Text"
    Public Const c_strApplicationDescription As String = "{ProductName} OCR Full Text"
End Module
