' Exception raised when no database is configured, with a default resource message and a fixed
' HResult exposed as ErrorCode.
Imports Galtarix.RENLETEC.Error

Public Class DatabaseNotConfiguredException
	Inherits Exception
	Public Sub New()
		MyClass.New(My.Resources.DatabaseNotConfigured)
	End Sub
	
	Public Sub New(ByVal message As String)
		MyClass.New(message, Nothing)
	End Sub
	
	Public Sub New(ByVal message As String, ByVal innerException As Exception)
		MyBase.New(KfxResourceManager.ReplaceProductTokens(message), innerException)
		' A fixed code lets callers recognise this case by HResult.
		HResult = -2147209439
	End Sub
	
	Public ReadOnly Property ErrorCode() As Integer
		Get
			Return Me.HResult
		End Get
	End Property
End Class
