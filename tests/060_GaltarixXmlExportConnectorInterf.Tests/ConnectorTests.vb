Imports System.IO
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports Galtarix.Xml.Export.ConnectorInterface
Imports Galtarix.Xml.Export.ReleaseScript
Imports Xunit

''' <summary>
''' The connector as the release script calls it: one connector per document, definition before XML.
''' </summary>
Public Class ConnectorTests
    Implements IDisposable

    ''' <summary>
    ''' Tests the XML export connector on its own, writing into a GUID-named temp folder per test
    ''' that Dispose deletes. Document builds a BackendDocument named by its ID, optionally merged
    ''' into one batch file, and Elements gives four values of different element types. Tests create
    ''' connectors freely, and they call ExportXmlDefinition before ExportXml whenever a schema is
    ''' wanted. The checks read back the merged or per-document XML, validate it against the written
    ''' XSD or DTD, and list the folder's files.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "connector-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    Private Function Document(id As Integer, Optional singleFile As String = "") As BackendDocument
        ' "X8" formats the ID as eight hex digits, so ID 1 gives 00000001 and the file
        ' 00000001.xml; a non-empty SingleXmlFileName merges the document into <name>.xml instead.
        Return New BackendDocument(False) With {.UniqueDocumentID = id, .FileName = id.ToString("X8"), .XmlPath = _dir,
            .SingleXmlFileName = singleFile, .Encoding = EncodingType.UTF8, .CustomExtension = "xml"}
    End Function

    Private Function Elements(number As String) As List(Of IDocumentElement)
        ' The TEXTCONSTANT element has no value; the XSD test shows that its output text is its
        ' name, "Invoices".
        Return New List(Of IDocumentElement) From {
            New DocumentElement With {.ElementName = "Invoice Number", .ElementValue = number, .ElementType = "DOCUMENTINDEX"},
            New DocumentElement With {.ElementName = "Region", .ElementValue = "North", .ElementType = "BATCHINDEX"},
            New DocumentElement With {.ElementName = "Batch Name", .ElementValue = "Batch 0001", .ElementType = "KOFAXVALUE"},
            New DocumentElement With {.ElementName = "Invoices", .ElementType = "TEXTCONSTANT", .Sequence = 4}}
    End Function

    <Fact>
    Public Sub DocumentsAreMergedIntoTheSingleXmlFileAndReplacedOnReexport()
        ' Each export uses a new connector; re-exporting ID 1 replaces its earlier entry in place,
        ' so INV-1001-B stays ahead of INV-1002.
        Call New Connector(";", New RetryConfig()).ExportXml(Document(1, "Batch"), Elements("INV-1001"))
        Call New Connector(";", New RetryConfig()).ExportXml(Document(2, "Batch"), Elements("INV-1002"))
        Call New Connector(";", New RetryConfig()).ExportXml(Document(1, "Batch"), Elements("INV-1001-B"))

        Dim merged = XElement.Load(Path.Combine(_dir, "Batch.xml"))
        Assert.Equal("DOCUMENTS", merged.Name.LocalName)
        Assert.Equal({"INV-1001-B", "INV-1002"}, merged.Elements("DOCUMENT").Select(Function(d) d.Element("DOCUMENTINDEX").Value).ToArray())
        ' Only Batch.xml is left: there is no per-document file and no leftover temp file.
        Assert.Equal({"Batch.xml"}, Directory.GetFiles(_dir).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub XsdDefinitionIsWrittenAndTheDocumentXmlFollowsIt()
        Dim doc = Document(1)
        doc.SchemaPath = Path.Combine(_dir, "Schema")
        doc.SchemaType = SchemaType.XSD
        Dim connector As New Connector(";", New RetryConfig())

        connector.ExportXmlDefinition(doc)
        connector.ExportXml(doc, Elements("INV-1001"))

        Dim schemas As New XmlSchemaSet()
        schemas.Add("www.galtarix.com", Path.Combine(_dir, "Schema", "GaltarixFixed.xsd"))
        Dim xml = XDocument.Load(Path.Combine(_dir, "00000001.xml"))
        xml.Validate(schemas, Sub(s, e) Assert.Fail(e.Message))
        Assert.Equal("Invoices", xml.Root.Element(XName.Get("TEXTCONSTANT", "www.galtarix.com")).Value)
    End Sub

    <Fact>
    Public Sub MergedFileLeftAsTempByAnInterruptedRunKeepsItsDocuments()
        Call New Connector(";", New RetryConfig()).ExportXml(Document(1, "Batch"), Elements("INV-1001"))
        ' The run stopped after the old file was deleted, before the temp file took its place.
        File.Move(Path.Combine(_dir, "Batch.xml"), Path.Combine(_dir, "Batch.xml.temp"))
        ' The next export finds Batch.xml.temp and carries its document into the new Batch.xml.
        Call New Connector(";", New RetryConfig()).ExportXml(Document(2, "Batch"), Elements("INV-1002"))

        Dim merged = XElement.Load(Path.Combine(_dir, "Batch.xml"))
        Assert.Equal({"INV-1001", "INV-1002"}, merged.Elements("DOCUMENT").Select(Function(d) d.Element("DOCUMENTINDEX").Value).ToArray())
    End Sub

    <Fact>
    Public Sub BatchFieldsOfMergedXsdDocumentsAreGroupedOncePerBatch()
        For id As Integer = 1 To 2
            Dim doc = Document(id, "Batch")
            doc.SchemaPath = Path.Combine(_dir, "Schema")
            doc.SchemaType = SchemaType.XSD
            ' Built with an extra True argument; with it, the merged XSD documents end up with
            ' exactly one BATCHVALUES element.
            Dim connector As New Connector(";", New RetryConfig(), True)
            connector.ExportXmlDefinition(doc)
            connector.ExportXml(doc, Elements("INV-100" & id))
        Next

        Assert.Single(XElement.Load(Path.Combine(_dir, "Batch.xml")).Elements("BATCHVALUES"))
    End Sub

    <Fact>
    Public Sub DtdDefinitionParsesAndTheDocumentXmlFollowsIt()
        Dim doc = Document(1)
        doc.SchemaPath = Path.Combine(_dir, "Schema")
        doc.SchemaType = SchemaType.DTD
        doc.DocumentParts.Add(New BackendDocumentPart With {.SourceFileName = "00000001", .Extension = "tif", .Type = DocumentType.PRIMARY})
        Dim values = Elements("INV-1001")
        ' The value holds two entries joined by the ";" that is passed to each Connector.
        values.Add(New DocumentElement With {.ElementName = "Amount", .ElementValue = "10;20", .ElementType = "DOCUMENTINDEX", .ContainerName = "Lines", .ContainerType = 2})
        values.Add(New DocumentElement With {.ElementName = "[Customer].Name", .ElementValue = "Acme", .ElementType = "DOCUMENTINDEX", .ContainerName = "Customer", .ContainerType = 1})
        Dim connector As New Connector(";", New RetryConfig())

        connector.ExportXmlDefinition(doc)
        connector.ExportXml(doc, values)

        ' The written DTD goes in as the internal subset, so the reader parses and validates against it.
        Dim dtd = File.ReadAllText(Path.Combine(_dir, "Schema", "GaltarixFixed.dtd"))
        ' ToString on the loaded element drops any XML declaration, so the DOCTYPE can lead the
        ' string.
        Dim xml = "<!DOCTYPE DOCUMENT [" & dtd & "]>" & XElement.Load(Path.Combine(_dir, "00000001.xml")).ToString()
        Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Parse, .ValidationType = ValidationType.DTD}
        AddHandler settings.ValidationEventHandler, Sub(s, e) Assert.Fail(e.Message)
        ' Reading to the end is the whole check; any DTD validation error fails the test through
        ' the handler.
        Using reader = XmlReader.Create(New StringReader(xml), settings)
            While reader.Read()
            End While
        End Using
    End Sub

    <Fact>
    Public Sub FailedTransformIsReportedAndNothingIsSaved()
        Dim doc = Document(1)
        doc.IsTransformed = True
        ' xsl:message with terminate="yes" makes the transform stop with an error.
        doc.XsltContent = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/"">" &
                          "<Invoice><xsl:message terminate=""yes"">No vendor</xsl:message></Invoice></xsl:template></xsl:stylesheet>"

        Assert.ThrowsAny(Of Exception)(Sub() Call New Connector(";", New RetryConfig()).ExportXml(doc, Elements("INV-1001")))
        ' The failed transform leaves no file, not even a partial one.
        Assert.Empty(Directory.GetFiles(_dir))
    End Sub

    <Fact>
    Public Sub OnlyAStylesheetThatRunsIsValidated()
        Assert.True(Connector.IsValidatedXSLT("<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><Out/></xsl:template></xsl:stylesheet>"))
        ' An unclosed stylesheet does not parse, so it is not accepted.
        Assert.False(Connector.IsValidatedXSLT("<xsl:stylesheet version=""1.0"""))
    End Sub
End Class
