''' <summary>
''' One folder property link of a folder level, saved as the link's destination: the level, the
''' property's place in its class, its names and data type.
''' </summary>
Public Class FolderDestination
    Public Property Level As Integer
    Public Property Order As Integer
    Public Property SymbolicName As String
    Public Property Name As String
    ''' <summary>The property's IBackendObjectClass.DataType as its number: XmlSerializer cannot write an enum declared in an interface.</summary>
    Public Property Type As Integer
End Class
