Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' One content element of a document: the file it is read from and the retrieval name it gets.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class BackendDocumentPart : Implements IBackendDocumentPart
  Public Property Name As String Implements IBackendDocumentPart.Name
  Public Property SourcePath As String Implements IBackendDocumentPart.SourcePath
  Public Property IsImage As Boolean Implements IBackendDocumentPart.IsImage
End Class
