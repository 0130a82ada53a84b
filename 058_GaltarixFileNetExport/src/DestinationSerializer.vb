' Converts destination objects to and from XML text with XmlSerializer. The module constructor
' builds one set of writer settings and one empty namespace table, which every Serialize call
' shares, so the output is a bare root element with no declaration and no xmlns attributes. The
' typed Deserialize overloads read a string or an XDocument into the caller's type. The untyped
' overload picks one of three destination classes from the root element name.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization

Module DestinationSerializer
    Private m_oWriterSettings As XmlWriterSettings
    Private m_oNamespace As XmlSerializerNamespaces

    Sub New()
        m_oWriterSettings = New XmlWriterSettings() With {.OmitXmlDeclaration = True}
        m_oNamespace = New XmlSerializerNamespaces()
        ' An empty prefix bound to the empty namespace stops the serializer from adding its
        ' default xsi and xsd declarations.
        m_oNamespace.Add(String.Empty, String.Empty)
    End Sub

    Public Function Serialize(Of T As Class)(destination As T) As String
        Dim destinationSerializer As XmlSerializer
        Dim destinationBuilder As StringWriter

        destinationSerializer = New XmlSerializer(GetType(T))
        destinationBuilder = New System.IO.StringWriter()
        ' Disposing the writer flushes it into the StringWriter, so ToString must come after this
        ' block.
        Using writer As XmlWriter = XmlWriter.Create(destinationBuilder, m_oWriterSettings)
            destinationSerializer.Serialize(writer, destination, m_oNamespace)

        End Using

        Return destinationBuilder.ToString()
    End Function

    Public Function Deserialize(Of T As Class)(destination As String) As T
        Dim destinationSerializer As XmlSerializer
        Dim destinationReader As StringReader
        Dim target As T

        destinationSerializer = New XmlSerializer(GetType(T))
        destinationReader = New System.IO.StringReader(destination)
        target = destinationSerializer.Deserialize(destinationReader)

        Return target
    End Function

    Public Function Deserialize(destination As String) As Object
        Dim value As Object = Nothing
        ' Without Singleline the dot stops at line breaks, so XML spread over several lines fails
        ' this test and Nothing is returned.
        If Regex.Match(destination, "^<.*>$").Success Then

            Dim serialType As Type
            Dim serializer As XmlSerializer
            Dim destinationDocument As XDocument = XDocument.Load(New StringReader(destination))


            ' XName.ToString includes any namespace in braces, so only an unqualified root such as
            ' <FolderDestination> matches a class name.
            Select Case destinationDocument.Root.Name.ToString()
                Case GetType(DocumentDestination).Name
                    serialType = GetType(DocumentDestination)
                Case GetType(FolderDestination).Name
                    serialType = GetType(FolderDestination)
                Case GetType(FolderClassDestination).Name
                    serialType = GetType(FolderClassDestination)
                Case Else
                    Throw New ArgumentException(My.Resources.InvalidType, My.Resources.Destination)
            End Select

            serializer = New XmlSerializer(serialType)
            value = serializer.Deserialize(New StringReader(destination))

        End If

        Return value

    End Function

    Public Function Deserialize(Of T As Class)(destination As XDocument) As T

        Dim oDestinationSerializr As XmlSerializer
        Dim oTarget As T

        oDestinationSerializr = New XmlSerializer(GetType(T))
        oTarget = oDestinationSerializr.Deserialize(destination.CreateReader())

        Return oTarget
    End Function

End Module
