' Converts destination objects to XML strings and back with XmlSerializer, using one set of writer
' settings and namespaces that the module's constructor builds once. Serialize writes the object
' with no XML declaration and no xsi/xsd namespace attributes. The generic Deserialize overloads
' read a string or an XDocument into a type the caller names. The untyped Deserialize first reads
' the root element's name to choose one of four destination types.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Imports Galtarix.eDocs.Connector

Module DestinationSerializer
    Private m_oWriterSettings As XmlWriterSettings
    Private m_oNamespace As XmlSerializerNamespaces

    Sub New()
        m_oWriterSettings = New XmlWriterSettings()
        m_oWriterSettings.OmitXmlDeclaration = True

        m_oNamespace = New XmlSerializerNamespaces()
        ' Mapping an empty prefix to an empty namespace stops XmlSerializer from adding the
        ' default xsi and xsd declarations to the root element.
        m_oNamespace.Add(String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Serializes a release destination
    ''' </summary>
    ''' <param name="destination"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Serialize(Of T As Class)(ByVal destination As T) As String
        Dim oSerializer As XmlSerializer
        Dim oStringWriter As StringWriter

        oSerializer = New XmlSerializer(GetType(T))
        oStringWriter = New StringWriter()

        ' The writer must be disposed before the StringWriter is read, because disposing flushes
        ' any buffered output into it.
        Using writer As XmlWriter = XmlWriter.Create(oStringWriter, m_oWriterSettings)
            oSerializer.Serialize(writer, destination, m_oNamespace)
        End Using

        Return oStringWriter.ToString()
    End Function

    Function Deserialize(Of T As Class)(ByVal destination As String) As T
        Dim oSerializer As XmlSerializer
        Dim oDestination As T
        Dim oStringReader As StringReader

        oSerializer = New XmlSerializer(GetType(T))
        oStringReader = New StringReader(destination)

        oDestination = oSerializer.Deserialize(oStringReader)

        Return oDestination
    End Function

    ''' <summary>
    ''' Returns a release destination, given a string version of one.
    ''' </summary>
    ''' <param name="destination"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Deserialize(ByVal destination As String) As Object

        ' Only a single-line string that begins with < and ends with > gets parsed. Any other
        ' input, including XML that spans lines, returns Nothing instead of throwing.
        If Text.RegularExpressions.Regex.Match(destination, "^<.*>$").Success = False Then
            Return Nothing
        Else
            Dim oDoc As XDocument
            Dim oSerializer As XmlSerializer
            Dim typename As String
            Dim oStringReader As StringReader
            Dim oDestinationType As Type

            oStringReader = New StringReader(destination)

            oDoc = XDocument.Load(oStringReader)
            ' If the root is in a namespace, this text takes the {namespace}name form and matches
            ' none of the cases below.
            typename = oDoc.Root.Name.ToString()

            Select Case typename
                Case GetType(DocumentAttributeDestination).Name
                    oDestinationType = GetType(DocumentAttributeDestination)
                Case GetType(FolderAttributeDestination).Name
                    oDestinationType = GetType(FolderAttributeDestination)
                Case GetType(BackendSecurity).Name
                    oDestinationType = GetType(BackendSecurity)
                Case GetType(FolderDestination).Name
                    oDestinationType = GetType(FolderDestination)
                Case Else
                    Throw New ArgumentException(My.Resources.INVALID_TYPE, My.Resources.DESTINATION)
            End Select

            oSerializer = New XmlSerializer(oDestinationType)
            ' A new reader is needed because XDocument.Load consumed the first one.
            Return oSerializer.Deserialize(New StringReader(destination))
        End If

    End Function


    Function Deserialize(Of T As Class)(ByVal destination As XDocument) As T
        Dim oSerializer As XmlSerializer
        Dim oDestination As T

        oSerializer = New XmlSerializer(GetType(T))
        oDestination = oSerializer.Deserialize(destination.CreateReader)

        Return oDestination
    End Function

End Module
