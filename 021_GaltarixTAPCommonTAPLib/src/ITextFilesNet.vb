' Contract for a keyed, enumerable collection of text files that can be copied or deleted,
' optionally given a directory.
Imports Galtarix.ReleaseLib

Public Interface ITextFilesNet
Sub Add( _
	ByVal Item As Galtarix.ReleaseLib.TextFile, _
	ByVal Key As String)
Sub Copy( _
	Optional ByVal Directory As String = "")
ReadOnly Property Count() As Integer
Sub Delete( _
	Optional ByVal Directory As String = "")
Function GetEnumerator() As IEnumerator
Sub Remove( _
	ByVal Key As Object)

End Interface
