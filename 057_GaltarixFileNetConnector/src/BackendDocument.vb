Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' A document to release: its class, properties (DocumentTitle among them), content parts and
''' the duplicate handling chosen in setup. Id is set once the content engine created it.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class BackendDocument : Implements IBackendDocument

  Private ReadOnly _metaData As New BackendPropertyCollection
  Private ReadOnly _documentParts As New List(Of IBackendDocumentPart)

  Public Property Id As String Implements IBackendDocument.Id
  Public Property DocumentClassSymbolicName As String Implements IBackendDocument.DocumentClassSymbolicName
  Public Property IsDuplicateAllowed As Boolean Implements IBackendDocument.IsDuplicateAllowed
  Public Property IsDuplicateFailure As Boolean Implements IBackendDocument.IsDuplicateFailure
  Public Property IsReplaceExistingDocument As Boolean Implements IBackendDocument.IsReplaceExistingDocument

  ''' <summary>
  ''' The value of the DocumentTitle property, or an empty string when none is set.
  ''' </summary>
  Public ReadOnly Property DocumentTitle As String Implements IBackendDocument.DocumentTitle
    Get
      Dim title As IBackendProperty = _metaData.Item("DocumentTitle")
      If title Is Nothing OrElse title.Value.Count = 0 Then Return ""
      Return title.Value(0)
    End Get
  End Property

  Public ReadOnly Property MetaData As IBackendPropertyCollection Implements IBackendDocument.MetaData
    Get
      Return _metaData
    End Get
  End Property

  Public ReadOnly Property DocumentParts As List(Of IBackendDocumentPart) Implements IBackendDocument.DocumentParts
    Get
      Return _documentParts
    End Get
  End Property
End Class
