''' <summary>
''' The folder class of one folder level, saved as a link destination with an empty source.
''' </summary>
Public Class FolderClassDestination
    Public Property Name As String
    Public Property Level As Integer
End Class
