Imports Galtarix.ReleaseLib

''' <summary>
''' ValuesMock implements this and adds Add, Item and RemoveAll outside the interface.
''' </summary>
Public Interface IValuesNet
	' we only have to specify what is visible to consumers
	Function GetEnumerator() As IEnumerator
	ReadOnly Property Count() As Integer
End Interface
