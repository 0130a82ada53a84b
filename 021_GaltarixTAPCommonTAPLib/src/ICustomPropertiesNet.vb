' Contract for a countable, enumerable collection of string name/value pairs that supports add and
' removal.
Imports Galtarix.ReleaseLib

Public Interface ICustomPropertiesNet
	Sub Add(ByVal name As String, ByVal value As String)
	ReadOnly Property Count() As Integer
	Sub Remove(ByVal key As Object)
	Sub RemoveAll()
	Function GetEnumerator() As IEnumerator
End Interface
