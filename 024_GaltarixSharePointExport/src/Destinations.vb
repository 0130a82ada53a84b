Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports Galtarix.SharePoint.ConnectorInterface

''' <summary>
''' Link destinations are stored as the XML of one of the destination classes below; other
''' destinations (RootFolderLink, ...) are plain names.
''' </summary>
Module DestinationSerializer
    Private ReadOnly _writerSettings As New XmlWriterSettings() With {.OmitXmlDeclaration = True}
    Private ReadOnly _namespaces As New XmlSerializerNamespaces(New XmlQualifiedName() {New XmlQualifiedName(String.Empty, String.Empty)})
    Private ReadOnly _types As Type() = {GetType(DocumentDestination), GetType(DocumentDestination2), GetType(FolderDestination),
                                         GetType(FolderDestination2), GetType(FolderContentTypeDestination)}

    Public Function Serialize(Of T As Class)(destination As T) As String
        Dim builder As New StringWriter()
        Using writer As XmlWriter = XmlWriter.Create(builder, _writerSettings)
            Call New XmlSerializer(GetType(T)).Serialize(writer, destination, _namespaces)
        End Using
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' The destination object, or Nothing when the text is not a serialized destination.
    ''' </summary>
    Public Function Deserialize(destination As String) As Object
        If String.IsNullOrEmpty(destination) OrElse Not Regex.IsMatch(destination, "^<.*>$") Then
            Return Nothing
        End If
        Dim rootName As String = XDocument.Parse(destination).Root.Name.ToString()
        Dim serialType As Type = _types.FirstOrDefault(Function(t) t.Name = rootName)
        If serialType Is Nothing Then
            Return Nothing
        End If
        Return New XmlSerializer(serialType).Deserialize(New StringReader(destination))
    End Function
End Module

''' <summary>A document column, stored with its column data (version 1 setups).</summary>
Public Class DocumentDestination
    Public Property Id As String
    Public Property ColumnName As String
    Public Property DisplayName As String
    Public Property Type As IBackendField.TypeEnum
    Public Property Order As Integer
End Class

''' <summary>A document column by id; its data is kept in the custom property named by the id.</summary>
Public Class DocumentDestination2
    Public Property Id As String
End Class

''' <summary>A column of the folder at a level, stored with its column data (version 1 setups).</summary>
Public Class FolderDestination
    Public Property Level As Integer
    Public Property Order As Integer
    Public Property Id As String
    Public Property Name As String
    Public Property Type As IBackendField.TypeEnum
End Class

''' <summary>A column of the folder at a level, by id; its data is kept in the custom property named by the id.</summary>
Public Class FolderDestination2
    Public Property Level As Integer
    Public Property Id As String
End Class

''' <summary>The content type of the folder or document set made at a level.</summary>
Public Class FolderContentTypeDestination
    Public Property Level As Integer
    Public Property Id As String
    Public Property Name As String
End Class
