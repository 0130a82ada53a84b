Imports Galtarix.Xml.Export.ConnectorInterface

''' <summary>
''' The document the XML export hands to the connector: output folders, file names, XML options
''' and the parts (images, eDocuments, OCR text) copied to the working folder.
''' </summary>
Public Class BackendDocument
    Implements IBackendDocument

    ''' <summary>
    ''' Only IsOriginalNames is set by the constructor; every other property keeps its initializer
    ''' or its type's default.
    ''' </summary>
    Public Sub New(ByVal bIsOriginalNames As Boolean)
        IsOriginalNames = bIsOriginalNames
    End Sub

    ''' <summary>
    ''' The string properties start as String.Empty rather than Nothing, so a property that is never
    ''' assigned still reads as an empty string.
    ''' </summary>
    Public Property ImagePath As String = String.Empty Implements IBackendDocument.ImagePath
    Public Property SchemaPath As String = String.Empty Implements IBackendDocument.SchemaPath
    Public Property XmlPath As String = String.Empty Implements IBackendDocument.XmlPath
    Public Property CustomExtension As String = String.Empty Implements IBackendDocument.CustomExtension
    Public Property OcrPath As String = String.Empty Implements IBackendDocument.OcrPath
    Public Property FileName As String = String.Empty Implements IBackendDocument.FileName
    Public Property SingleXmlFileName As String = String.Empty Implements IBackendDocument.SingleXmlFileName
    ''' <summary>
    ''' It stays 0 until the caller assigns it.
    ''' </summary>
    Public Property UniqueDocumentID As Integer Implements IBackendDocument.UniqueDocumentID
    Public Property XsltContent As String = String.Empty Implements IBackendDocument.XsltContent
    Public Property Indent As Boolean Implements IBackendDocument.Indent
    ''' <summary>
    ''' Until they are assigned, Encoding and SchemaType hold their enums' zero value and the
    ''' Boolean options hold False.
    ''' </summary>
    Public Property Encoding As EncodingType Implements IBackendDocument.Encoding
    Public Property IsTransformed As Boolean Implements IBackendDocument.IsTransformed
    Public Property IsOriginalNames As Boolean Implements IBackendDocument.IsOriginalNames
    Public Property SchemaType As SchemaType Implements IBackendDocument.SchemaType
    ''' <summary>
    ''' The list is created along with the document. Callers add parts to it but cannot replace it.
    ''' </summary>
    Public ReadOnly Property DocumentParts As New List(Of IBackendDocumentPart) Implements IBackendDocument.DocumentParts
    Public Property EmbeddedScriptInXSLT As Boolean Implements IBackendDocument.EmbeddedScriptInXSLT
    Public Property SkipExportingEmptyIndexFieldValue As Boolean Implements IBackendDocument.SkipExportingEmptyIndexFieldValue
    Public Property ProduceByteOrderMark As Boolean Implements IBackendDocument.ProduceByteOrderMark
End Class

''' <summary>
''' One file of a document in the working folder: SourcePath ends with "\" and SourceFileName has
''' no extension.
''' </summary>
Public Class BackendDocumentPart
    Implements IBackendDocumentPart

    ''' <summary>
    ''' Like the other string properties, these start as String.Empty.
    ''' </summary>
    Public Property SourcePath As String = String.Empty Implements IBackendDocumentPart.SourcePath
    Public Property SourceFileName As String = String.Empty Implements IBackendDocumentPart.SourceFileName
    Public Property Extension As String = String.Empty Implements IBackendDocumentPart.Extension
    Public Property IsSingleImageOrEDoc As Boolean Implements IBackendDocumentPart.IsSingleImageOrEDoc
    ''' <summary>
    ''' Through the interface this property is reached as DocType, not Type.
    ''' </summary>
    Public Property Type As DocumentType Implements IBackendDocumentPart.DocType
End Class
