' Contract for an enumerable collection of links, each added as a source, a source type and a
' destination.
Imports Galtarix.ReleaseLib

Public Interface ILinksNet

	Sub Add(ByVal source As String, ByVal sourceType As KfxLinkSourceType, ByVal destination As String)

	ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
    Property IsReadOnly() As Integer
	Sub Remove(ByVal key As Object)
	Sub RemoveAll()

End Interface
