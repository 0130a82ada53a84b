Imports System.IO
Imports System.ServiceModel
Imports Galtarix.FileNet.Connector
Imports Galtarix.FileNet.ConnectorInterface
Imports Xunit

''' <summary>
''' The connector against the content engine stand-in on loopback, over a copy of its example store.
''' </summary>
Public Class ConnectorTests
    Implements IDisposable

    Private Const Url As String = "http://127.0.0.1:18771/wsi/FNCEWS40MTOM/"
    Private ReadOnly _store As String = Path.Combine(Path.GetTempPath(), "fncews40-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _host As ServiceHost
    ''' <summary>
    ''' The connector is built with Nothing, and each test connects it itself before using it.
    ''' </summary>
    Private ReadOnly _connector As New Connector(Nothing)

    Public Sub New()
        Directory.CreateDirectory(_store)
        ' The example state file is taken from the build output folder, so the copy does not
        ' depend on the working directory.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "example", "ContentEngine.xml"), Path.Combine(_store, "ContentEngine.xml"))
        _host = FNCEWS40.Program.Start(_store, Url)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _host.Close()
        Directory.Delete(_store, True)
    End Sub

    Private Function NewDocument(title As String, invoiceNumber As String, content As String) As IBackendDocument
        Dim document As New BackendDocument With {.DocumentClassSymbolicName = "Invoice"}
        ' Each tuple pairs a property name with its value; a Nothing value leaves that property
        ' out, which is how a document without InvoiceNumber is built.
        For Each p In {("DocumentTitle", title), ("InvoiceNumber", invoiceNumber)}
            If p.Item2 Is Nothing Then Continue For
            Dim prop As New BackendProperty With {.SymbolicName = p.Item1, .DataType = IBackendObjectClass.DataType.String}
            prop.Value.Add(p.Item2)
            document.MetaData.Add(prop)
        Next
        ' The content file is written into the store folder and named after the title plus .tif.
        Dim file As String = Path.Combine(_store, title & ".tif")
        System.IO.File.WriteAllText(file, content)
        document.DocumentParts.Add(New BackendDocumentPart With {.Name = title & ".tif", .SourcePath = file, .IsImage = True})
        Return document
    End Function

    <Fact>
    Public Sub LoginListsObjectStoresAndRefusesABadPassword()
        ' A refused login returns False and leaves an IAuthenticationException in CurrentException
        ' instead of throwing.
        Assert.False(_connector.Connect(Url, "ceadmin", "wrong"))
        Assert.IsAssignableFrom(Of IAuthenticationException)(_connector.CurrentException)

        Assert.True(_connector.Connect(Url, "ceadmin", "ce-secret"))
        Dim stores As New List(Of String)
        For Each store As IBackendObjectStore In _connector.ObjectStoreCollection
            stores.Add(store.DisplayName)
        Next
        ' The example store holds exactly one object store, Finance.
        Assert.Equal({"Finance"}, stores)
    End Sub

    <Fact>
    Public Sub ClassesPropertiesAndFolders()
        Assert.True(_connector.Connect(Url, "ceadmin", "ce-secret"))
        _connector.SetCurrentObjectStore("Finance")
        Dim invoice = _connector.GetObjectClasses(IBackendObjectClass.ObjectClassType.DocumentClass).Single(Function(c) c.SymbolicName = "Invoice")
        Assert.Contains(invoice.PropertyClasses, Function(p) p.SymbolicName = "InvoiceNumber" AndAlso p.Required)
        Assert.Contains(_connector.GetObjectClasses(IBackendObjectClass.ObjectClassType.FolderClass), Function(c) c.SymbolicName = "VendorFolder")

        Dim folder As New BackendFolder With {.ClassName = "Folder", .ParentPath = "\Invoices\"}
        Dim name As New BackendProperty With {.SymbolicName = "FolderName", .DataType = IBackendObjectClass.DataType.String}
        name.Value.Add("ACME")
        folder.MetaData.Add(name)
        _connector.CreateFolder(folder)
        ' Creating the same folder a second time neither throws nor adds a second ACME subfolder.
        _connector.CreateFolder(folder)
        Dim subfolders = _connector.GetSubfolderNames("\Invoices\")
        Assert.Equal(1, subfolders.Count)
        Assert.Equal("ACME", subfolders(0))
    End Sub

    <Fact>
    Public Sub ReleaseFilesContentAndHandlesDuplicates()
        Assert.True(_connector.Connect(Url, "ceadmin", "ce-secret"))
        _connector.SetCurrentObjectStore("Finance")
        Dim document = NewDocument("INV-1", "1001", "page one")
        _connector.ReleaseDocument(document, "\Invoices\", False)
        Dim state = XDocument.Load(Path.Combine(_store, "ContentEngine.xml"))
        Dim stored = state.Descendants("Document").Single()
        Assert.Equal(document.Id, stored.@Id)
        Assert.Equal("page one", File.ReadAllText(stored.Element("Content").@File))

        ' Fail: the second one is refused; version: it is filed beside the first; replace: the old ones go.
        Dim again = NewDocument("INV-1", "1001", "page two")
        ' With IsDuplicateFailure set, a document with the same title is refused with
        ' DuplicateDocumentException.
        again.IsDuplicateFailure = True
        Assert.Throws(Of DuplicateDocumentException)(Sub() _connector.ReleaseDocument(again, "\Invoices\", False))
        again.IsDuplicateFailure = False
        ' With the flag cleared, the same title is filed beside the first under the name INV-1(2).
        _connector.ReleaseDocument(again, "\Invoices\", False)
        Assert.Equal({"INV-1", "INV-1(2)"}, XDocument.Load(Path.Combine(_store, "ContentEngine.xml")).Descendants("Containment").Select(Function(c) c.@Name))
        Dim replacing = NewDocument("INV-1", "1001", "page three")
        replacing.IsReplaceExistingDocument = True
        _connector.ReleaseDocument(replacing, "\Invoices\", False)
        ' Replacing leaves only the replacing document's Id in the store; both earlier documents
        ' are gone.
        Assert.Equal({replacing.Id}, XDocument.Load(Path.Combine(_store, "ContentEngine.xml")).Descendants("Document").Select(Function(d) d.@Id))

        Dim noNumber = NewDocument("INV-2", Nothing, "x")
        ' Leaving out the required InvoiceNumber raises MissingRequiredPropertyException.
        Assert.Throws(Of MissingRequiredPropertyException)(Sub() _connector.ReleaseDocument(noNumber, "\Invoices\", False))
    End Sub
End Class
