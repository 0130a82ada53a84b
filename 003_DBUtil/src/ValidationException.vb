Imports Galtarix.RENLETEC.Error

''' <summary>An entry of a form that cannot be applied; the message says what to correct.</summary>
Public Class ValidationException
	Inherits Exception

	Public Sub New(ByVal message As String, ByVal innerException As Exception)
		MyBase.New(KfxResourceManager.ReplaceProductTokens(message), innerException)
	End Sub
End Class
