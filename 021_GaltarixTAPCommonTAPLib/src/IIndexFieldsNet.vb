''' <summary>
''' Consumers can only enumerate and count index fields through this interface.
''' </summary>
Public Interface IIndexFieldsNet
	' we only have to specify what is visible to consumers
	Function GetEnumerator() As IEnumerator
	ReadOnly Property Count() As Integer
End Interface
