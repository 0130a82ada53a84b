' Constant application name and description, both containing a product-name token.
Imports System
Imports Galtarix.RENLETEC.Error

Module ResConst
    Public Const c_strApplicationName As String = "{ProductName} Recognition Server"
    Public Const c_strApplicationDescription As String = "{ProductName} Recognition Server"
End Module
