''' <summary>
''' Product-name templates whose token is replaced at run time.
''' </summary>
Module ResConst
    Public Const c_strApplicationName As String = "{ProductName} Export"
    Public Const c_strApplicationDescription As String = "{ProductName} Export"
End Module
