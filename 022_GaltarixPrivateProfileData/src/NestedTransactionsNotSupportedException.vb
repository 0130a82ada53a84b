Imports System
Imports System.Resources

Public Class NestedTransactionsNotSupportedException
	Inherits System.Exception
	Public Sub New()
		' The default message comes from the strNestedTransactionsNotSupported resource.
		Me.New(My.Resources.strNestedTransactionsNotSupported)
	End Sub
	Public Sub New(ByVal message As String)
		' Chains to the three-argument constructor with no inner exception, so every constructor
		' ends in the same base call.
		Me.New(message, Nothing)
	End Sub
	Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
		' System.Exception stores both the message and the inner exception.
		MyBase.New(message, innerException)
	End Sub
End Class
