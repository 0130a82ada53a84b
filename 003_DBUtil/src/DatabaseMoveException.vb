' Exception for failed database moves; product tokens in the message are replaced before the base
' exception stores it.
Imports Galtarix.RENLETEC.Error

Friend Class DatabaseMoveException
	Inherits System.Exception
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	Public Sub New(ByVal message As String)
		MyClass.New(message, Nothing)
	End Sub
	
	Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
		MyBase.New(KfxResourceManager.ReplaceProductTokens(message), innerException)
	End Sub
	
End Class
