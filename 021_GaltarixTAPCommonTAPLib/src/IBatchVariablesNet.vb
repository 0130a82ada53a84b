''' <summary>
''' Consumers can only enumerate and count the batch variable names through this interface.
''' </summary>
Public Interface IBatchVariablesNet
	Function GetEnumerator() As IEnumerator
	ReadOnly Property Count() As Integer
End Interface
