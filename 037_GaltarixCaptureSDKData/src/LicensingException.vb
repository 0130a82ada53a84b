' Licensing failures use this DorvolinException subtype; its constructors fix the module ID and
' pass on the code and message.
Option Explicit On
Option Strict On

Public Class LicensingException : Inherits DorvolinException

  Private Const cm_strDBLiteOptModule As String = "Galtarix.Capture.DBLiteOpt"

  ' Constructors
  Public Sub New(ByVal strMsg As String, ByVal errNum As ACDataElementErrorValue)
    ' No message arguments are passed, so Message adds the module prefix and skips String.Format.
    MyBase.New(cm_strDBLiteOptModule, CInt(errNum), strMsg)
  End Sub

  Public Sub New(ByVal strMsg As String, ByVal errNum As Integer, ByVal oSource As Object)
    MyBase.New(cm_strDBLiteOptModule, oSource, errNum, strMsg)
  End Sub

End Class
