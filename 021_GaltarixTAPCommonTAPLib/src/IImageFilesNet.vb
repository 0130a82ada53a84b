' Contract for a keyed, enumerable collection of image files that can be copied or deleted and
' that reports its released-directory state.
Imports Galtarix.ReleaseLib

Public Interface IImageFilesNet

Sub Add( _
    ByVal Item As IImageFile, _
    ByVal Key As String)
ReadOnly Property ContainsNonImageFile() As Integer
''' <summary>
''' When omitted, Directory defaults to an empty string and ImageType defaults to
''' AC_IMAGE_TYPE.NONE.
''' </summary>
Sub Copy( _
    Optional ByVal Directory As String = "", _
    Optional ByVal ImageType As AC_IMAGE_TYPE = AC_IMAGE_TYPE.NONE)
ReadOnly Property Count() As Integer
Sub Delete( _
    Optional ByVal Directory As String = "")
Function GetEnumerator() As IEnumerator
ReadOnly Property NonImageFilesReleasedDirectory() As String
Property IsReadOnly() As Integer
ReadOnly Property ReleasedDirectory() As String
ReadOnly Property ReleasedToDirectory() As Integer
Sub Remove( _
    ByVal Key As Object)

End Interface
