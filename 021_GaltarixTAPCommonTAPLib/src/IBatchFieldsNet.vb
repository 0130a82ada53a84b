''' <summary>
''' Consumers can only enumerate and count batch fields through this interface.
''' </summary>
Public Interface IBatchFieldsNet
	' we only have to specify what is visible to consumers
	Function GetEnumerator() As IEnumerator
	ReadOnly Property Count() As Integer
End Interface
