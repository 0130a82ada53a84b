Imports System.IO
Imports System.Windows.Forms
Imports System.Runtime.Serialization
Imports System.Xml.Linq
Imports Galtarix.ReleaseLib
Imports Galtarix.SharePoint.Connector
Imports Galtarix.SharePoint.ConnectorInterface
Imports Galtarix.SharePoint.Export.Com
Imports Xunit

''' <summary>
''' Release and action events of the SharePoint export through its COM classes, over a site of the
''' connector stand-in's folder store and a batch class file of the ReleaseLib stand-in.
''' </summary>
Public Class SharePointExportTests
    Implements IDisposable

    ''' <summary>
    ''' LibraryId is both the library Id in site.xml and the Library_ID property, so the setup
    ''' points at that library.
    ''' </summary>
    Private Const LibraryId As String = "6f1c2a40-5b3e-4d7a-9c21-0e8f3b7d4a11"
    ''' <summary>
    ''' ObjectId is the Object_ID property and also the key for encrypting the stored user name and
    ''' password.
    ''' </summary>
    Private Const ObjectId As String = "0b7e51a2-7d1c-4a65-93a4-5c0e2f6d9b88"
    ''' <summary>
    ''' A unique host per test instance keeps site folders apart; Dispose deletes that host's
    ''' folder.
    ''' </summary>
    Private ReadOnly _host As String = "sp-test-" & Guid.NewGuid().ToString("N")
    Private ReadOnly _siteFolder As String
    ''' <summary>
    ''' The work folder holds Batch for page files, Release as the working folder, and the batch
    ''' class file.
    ''' </summary>
    Private ReadOnly _work As String = Path.Combine(Path.GetTempPath(), "sp024-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The site folder sits in the connector config's store folder under host, sites and sales,
        ' the same path as the login URL built in MakeBatchClass.
        _siteFolder = Path.Combine(ConnectorConfigFactory.CreateConnectorConfig().StoreFolder, _host, "sites", "sales")
        Directory.CreateDirectory(_siteFolder)
        Directory.CreateDirectory(Path.Combine(_work, "Batch"))
        Directory.CreateDirectory(Path.Combine(_work, "Release"))
        ' field builds a Field element whose Required attribute is "true" or "false".
        Dim field = Function(name As String, required As Boolean) New XElement("Field", New XAttribute("Name", name), New XAttribute("Required", If(required, "true", "false")))
        ' The site has one user, two content types and a library using both; the password here is
        ' what a login must match.
        Dim site As New XElement("Site", New XAttribute("Cmis", "true"),
            New XElement("User", New XAttribute("Name", "alice"), New XAttribute("Password", "secret")),
            New XElement("ContentType", New XAttribute("Id", "0x010100A1"), New XAttribute("Name", "Invoice"), field("FileLeafRef", True), field("InvoiceNumber", True), field("Vendor", False)),
            New XElement("ContentType", New XAttribute("Id", "0x0120D520"), New XAttribute("Name", "Document Set"), field("FileLeafRef", True), field("Vendor", False)),
            New XElement("Library", New XAttribute("Title", "Invoices"), New XAttribute("Id", LibraryId),
                New XElement("ContentType", New XAttribute("Id", "0x010100A1")), New XElement("ContentType", New XAttribute("Id", "0x0120D520"))))
        site.Save(Path.Combine(_siteFolder, "site.xml"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose removes the host's whole store folder and the work folder; xUnit makes a new
        ' instance for each test, so each test cleans up its own folders.
        Directory.Delete(Path.Combine(ConnectorConfigFactory.CreateConnectorConfig().StoreFolder, _host), True)
        Directory.Delete(_work, True)
    End Sub

    ''' <summary>
    ''' FieldXml serializes a BackendField with DataContractSerializer; the result is stored in the
    ''' custom property named after the column.
    ''' </summary>
    Private Shared Function FieldXml(name As String, required As Boolean) As String
        Dim writer As New StringWriter()
        Using xmlWriter = System.Xml.XmlWriter.Create(writer)
            ' Call is needed to invoke a method on a new object as a statement in VB.
            Call New DataContractSerializer(GetType(BackendField)).WriteObject(xmlWriter, New BackendField(name, name, IBackendField.TypeEnum.Text, name) With {.IsRequired = required})
        End Using
        Return writer.ToString()
    End Function

    ''' <summary>
    ''' A batch class whose release setup is as the setup form saves it: the Invoices library, a
    ''' document set per vendor, Invoice content type columns linked to index fields.
    ''' </summary>
    Private Function MakeBatchClass(password As String, ParamArray references As String()) As BatchClassFile
        ' User name and password are stored encrypted with ObjectId as the key; a wrong password
        ' encrypts the same way but is refused at login.
        Dim crypto As New Galtarix.TAPCommon.TAPEncryption.Crypto()
        Dim prop = Function(name As String, value As String) New XElement("CustomProperty", New XAttribute("Name", name), New XAttribute("Value", value))
        Dim link = Function(source As String, type As KfxLinkSourceType, destination As String) New XElement("Link", New XAttribute("Source", source), New XAttribute("SourceType", CInt(type)), New XAttribute("Destination", destination))
        Dim index As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_INDEXFIELD
        Dim text As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
        ' The first FolderDestination2 link names the document set after Vendor at level 0; the
        ' FileLeafRef document link takes Invoice Number, and the InvoiceNumber column takes
        ' Reference.
        Dim setup As New XElement("ReleaseSetup", New XAttribute("Name", "SharePoint"), New XAttribute("ImageFilePath", Path.Combine(_work, "Release")),
            New XAttribute("UserName", crypto.EncryptString("alice", ObjectId)), New XAttribute("Password", crypto.EncryptString(password, ObjectId)),
            prop("Object_ID", ObjectId), prop("Login_Site_URL", "http://" & _host & "/sites/sales/"), prop("Windows_Credentials", "0"), prop("Domain", ""),
            prop("Allow_Login", "False"), prop("Is_Dynamic_Destination", "False"), prop("Library_ID", LibraryId), prop("Content_Type", "0x010100A1"),
            prop("Content_Type_Name", "Invoice"), prop("Image_Type", "MTIFF_G4"), prop("OCR_SELECTION", "False"), prop("Use_WebDAV", "False"),
            prop("Cmis_Available", "True"), prop("Subfolder_Leaf_Level", "0"),
            prop("FileLeafRef", FieldXml("FileLeafRef", True)), prop("InvoiceNumber", FieldXml("InvoiceNumber", True)), prop("Vendor", FieldXml("Vendor", False)),
            link("", text, "RootFolderLink"), link("Invoices", text, "RootLibraryLink"), link("", text, "RootSubsiteLink"), link("1033", text, "Local_Id_For_Managed_Meta_Data_Lookup"),
            link("", KfxLinkSourceType.KFX_REL_UNDEFINED_LINK, "<FolderContentTypeDestination><Level>0</Level><Id>0x0120D520</Id><Name>Document Set</Name></FolderContentTypeDestination>"),
            link("Vendor", index, "<FolderDestination2><Level>0</Level><Id>FileLeafRef</Id></FolderDestination2>"),
            link("Vendor", index, "<FolderDestination2><Level>0</Level><Id>Vendor</Id></FolderDestination2>"),
            link("Invoice Number", index, "<DocumentDestination2><Id>FileLeafRef</Id></DocumentDestination2>"),
            link("Reference", index, "<DocumentDestination2><Id>InvoiceNumber</Id></DocumentDestination2>"),
            link("Vendor", index, "<DocumentDestination2><Id>Vendor</Id></DocumentDestination2>"))
        Dim batch As New XElement("Batch", New XAttribute("Name", "Batch 1"))
        ' One document per reference, each with one page file whose text is "page i"; an empty
        ' reference leaves the required InvoiceNumber column empty.
        For i As Integer = 1 To references.Length
            File.WriteAllText(Path.Combine(_work, "Batch", i & ".tif"), "page " & i)
            batch.Add(New XElement("Document", New XAttribute("ID", i),
                New XElement("IndexValue", New XAttribute("Name", "Invoice Number"), New XAttribute("Value", "INV-" & i)),
                New XElement("IndexValue", New XAttribute("Name", "Reference"), New XAttribute("Value", references(i - 1))),
                New XElement("IndexValue", New XAttribute("Name", "Vendor"), New XAttribute("Value", "Acme")),
                New XElement("Page", New XAttribute("File", "Batch/" & i & ".tif"))))
        Next
        ' The document class declares the three index fields whose values the documents carry, and
        ' holds the release setup; the batch sits under the batch class.
        Dim root As New XElement("BatchClass", New XAttribute("Name", "Invoices"),
            New XElement("DocumentClass", New XAttribute("Name", "Invoice"),
                New XElement("IndexField", New XAttribute("Name", "Invoice Number")), New XElement("IndexField", New XAttribute("Name", "Reference")),
                New XElement("IndexField", New XAttribute("Name", "Vendor")), setup), batch)
        root.Save(Path.Combine(_work, "Invoices.xml"))
        Return New BatchClassFile(Path.Combine(_work, "Invoices.xml"))
    End Function

    ''' <summary>Releases every document as the Release module does; returns each ReleaseDoc result.</summary>
    Private Shared Function Release(file As BatchClassFile) As List(Of KfxReturnValue)
        Dim results As New List(Of KfxReturnValue)
        Dim script As New KfxReleaseScript()
        Dim releaseData As ReleaseData = Nothing
        Dim batch As XElement = file.Root.Element("Batch")
        For Each document In batch.Elements("Document")
            ' Release data is made and OpenScript called once, for the first document; later
            ' documents are switched with SetDocument on the same data.
            If releaseData Is Nothing Then
                releaseData = New ReleaseData(New ReleaseSetupData(file, "Invoice", "SharePoint"), batch, document)
                script.DocumentData = releaseData
                Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript())
            Else
                releaseData.SetDocument(batch, document)
            End If
            ' Each ReleaseDoc result is kept, and a failure does not stop the later documents.
            results.Add(script.ReleaseDoc())
        Next
        ' CloseScript runs once, after the last document.
        script.CloseScript()
        Return results
    End Function

    <Fact>
    Public Sub ReleaseDoc_UploadsEachDocumentIntoItsDocumentSetWithColumnsAndCmisId()
        ' Two documents with references R-1 and R-2, both with vendor Acme.
        Dim file = MakeBatchClass("secret", "R-1", "R-2")

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, Release(file).ToArray())

        ' Both documents share one document set folder named after the vendor value Acme.
        Dim documentSet = Path.Combine(_siteFolder, "Invoices", "Acme")
        ' The folder content type link gives the set the Document Set content type id.
        Assert.Equal("0x0120D520", XElement.Load(documentSet & ".properties.xml").Attribute("ContentTypeId").Value)
        For i As Integer = 1 To 2
            ' The file name comes from Invoice Number with an upper-case TIF extension, and its
            ' content equals the page file.
            Assert.Equal("page " & i, IO.File.ReadAllText(Path.Combine(documentSet, "INV-" & i & ".TIF")))
            Dim properties = XElement.Load(Path.Combine(documentSet, "INV-" & i & ".TIF.properties.xml"))
            Assert.Equal("R-" & i, properties.Elements("Field").Single(Function(f) f.Attribute("Name").Value = "InvoiceNumber").Attribute("Value").Value)
            ' The RepositoryDocumentID written back to each batch document equals the Id in its
            ' properties file.
            Assert.Equal(properties.Attribute("Id").Value, file.Root.Element("Batch").Elements("Document")(i - 1).Attribute("RepositoryDocumentID").Value)
        Next
        ' The working folder is left empty once release is done.
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(_work, "Release")))
    End Sub

    <Fact>
    Public Sub ReleaseDoc_MissingRequiredColumnFailsThatDocumentWithTheConnectorsError()
        ' The second document's Reference is empty, and it feeds the required InvoiceNumber
        ' column.
        Dim file = MakeBatchClass("secret", "R-1", "")

        ' Only the second document fails; the first is still released.
        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_ERROR}, Release(file).ToArray())

        Assert.False(IO.File.Exists(Path.Combine(_siteFolder, "Invoices", "Acme", "INV-2.TIF")))
        Assert.Contains(file.Messages, Function(m) m.Contains("A required column has no value."))
    End Sub

    <Fact>
    Public Sub ReleaseDoc_RefusedLoginFailsWithoutUpload()
        ' The stored password does not match the site user's, so the login is refused.
        Dim file = MakeBatchClass("wrong", "R-1")

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_ERROR}, Release(file).ToArray())

        ' After the refused login no document set folder exists.
        Assert.False(Directory.Exists(Path.Combine(_siteFolder, "Invoices", "Acme")))
        Assert.Contains(file.Messages, Function(m) m.Contains("refused the login"))
    End Sub

    <Fact>
    Public Sub ReleaseDoc_UploadsThePdfOfAPdfDocumentWithoutPageFiles()
        Dim file = MakeBatchClass("secret", "R-1")
        ' Image_Type is switched to a PDF type, and the document's page is removed.
        file.Root.Descendants("CustomProperty").Single(Function(p) p.Attribute("Name").Value = "Image_Type").SetAttributeValue("Value", "GALTARIX_PDF")
        Dim document = file.Root.Element("Batch").Element("Document")
        document.Element("Page").Remove()
        IO.File.WriteAllText(Path.Combine(_work, "Batch", "1.pdf"), "pdf 1")
        ' The document's Pdf attribute points at the PDF file, relative to the work folder like
        ' the page paths.
        document.SetAttributeValue("Pdf", "Batch/1.pdf")

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS}, Release(file).ToArray())

        ' The PDF is uploaded unchanged, named from Invoice Number with a .pdf extension.
        Assert.Equal("pdf 1", IO.File.ReadAllText(Path.Combine(_siteFolder, "Invoices", "Acme", "INV-1.pdf")))
    End Sub


    ''' <summary>
    ''' Drives the setup dialogs as a user would: a wrong password first, then the right one with
    ''' the prompt at release, the library in the site tree, document column links and the working
    ''' folder; OK saves.
    ''' </summary>
    <Fact>
    Public Sub RunUI_RefusesBadPasswordThenSavesLoginDestinationAndLinks()
        Dim file = MakeBatchClass("secret", "R-1")
        Dim messages As New List(Of String)
        Dim logins As Integer = 0
        Dim started As Date = Date.Now
        Dim find = Function(f As Form, name As String) f.Controls.Find(name, True)(0)
        ' click posts PerformClick with BeginInvoke, so the tick handler returns before a dialog
        ' opened by the click starts its own modal loop.
        Dim click = Sub(f As Form, name As String) f.BeginInvoke(New Action(Sub() CType(find(f, name), Button).PerformClick()))
        ' A Windows Forms timer ticks on the UI thread while RunUI's modal dialogs pump messages;
        ' each tick acts on the topmost visible open form.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If top Is Nothing Then Return
                ' After 60 seconds whatever form is open is closed, so a stuck dialog ends the
                ' test instead of hanging it.
                If Date.Now - started > TimeSpan.FromSeconds(60) Then top.Close() : Return
                ' A form of neither type counts as a message: its caption is kept and it is
                ' closed.
                If Not TypeOf top Is Galtarix.SharePoint.Connector.UI.Forms.ConnectorForm AndAlso Not TypeOf top Is Galtarix.SharePoint.Export.SetupForm Then
                    messages.Add(top.Text)
                    top.Close()
                ElseIf TypeOf top Is Galtarix.SharePoint.Export.LoginForm Then
                    ' logins counts login dialogs: the first gets the wrong password, the second
                    ' the right one; the box checked here is expected to show as Allow_Login True.
                    logins += 1
                    find(top, "siteURLTextBox").Text = "http://" & _host & "/sites/sales/"
                    find(top, "usernameTextBox").Text = "alice"
                    find(top, "passwordTextBox").Text = If(logins = 1, "wrong", "secret")
                    CType(find(top, "loginPromptAtReleaseCheckBox"), CheckBox).Checked = True
                    click(top, "okButton")
                ElseIf TypeOf top Is Galtarix.SharePoint.Export.SetRootDestinationForm Then
                    ' The site tree's first node is expanded so the Invoices library can be
                    ' selected, then the form's accept button is pressed.
                    Dim tree = CType(top.Controls.OfType(Of Galtarix.SharePoint.Connector.UI.SharePointTreeView)().Single(), TreeView)
                    tree.Nodes(0).Expand()
                    tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Invoices")
                    top.BeginInvoke(New Action(Sub() CType(top.AcceptButton, Button).PerformClick()))
                ElseIf TypeOf top Is Galtarix.SharePoint.Export.SetupForm Then
                    ' While the fixed destination is empty the browse button is pressed; on a
                    ' later tick, with it filled, links and working folder are set and OK pressed.
                    If find(top, "fixedDestTextBox").Text = String.Empty Then
                        click(top, "fixedDestBrowserButton")
                    Else
                        ' Sources are given to the rows in order; more than three rows would index
                        ' past the array.
                        Dim sources = {"{@Invoice Number}", "{@Reference}", "{@Vendor}"}
                        Dim rows = CType(find(top, "documentTAPLinks"), Galtarix.TAPCommon.TAPControls.TAPLinks).Rows
                        For i As Integer = 0 To rows.Count - 1
                            rows(i).Source = New Galtarix.TAPCommon.TAPControls.Source() With {.SourceName = sources(i)}
                        Next
                        find(top, "workingFolderTextBox").Text = Path.Combine(_work, "Release")
                        click(top, "okButton")
                    End If
                End If
            End Sub
        ' The setup is opened under a release setup name that MakeBatchClass did not write, and is
        ' read back under this same name after RunUI.
        Dim script As New KfxReleaseSetupScript() With {.SetupData = New ReleaseSetupData(file, "Invoice", "SharePoint New")}
        ' The release tests leave the logger and the login's crypto object on their closed release
        ' data; the Administration process has neither.
        Galtarix.TAPCommon.TAPLib.Logger.InitReleaseData(Nothing, String.Empty)
        Galtarix.SharePoint.Export.Login.ResetCrypto()

        timer.Start()
        ' RunUI blocks in its dialogs while the timer answers them; the timer runs only for this
        ' call.
        Dim result = script.RunUI()
        timer.Stop()

        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, result)
        ' The wrong password leaves the login open with a message; the second login goes on.
        Assert.Equal(2, logins)
        ' The single message comes from the refused first login.
        Assert.Single(messages)
        ' The file is reopened from disk, so the checks see what was saved rather than the object
        ' in memory.
        Dim saved As New ReleaseSetupData(New BatchClassFile(file.FilePath), "Invoice", "SharePoint New")
        Dim prop = Function(name As String) saved.CustomProperties.Cast(Of ICustomProperty)().Single(Function(p) p.Name = name).Value
        Assert.Equal(LibraryId, prop("Library_ID"))
        Assert.Equal("0x010100A1", prop("Content_Type"))
        Assert.Equal("True", prop("Allow_Login"))
        ' The saved password is not the plain text that was typed.
        Assert.NotEqual("secret", saved.Password)
        ' The second link row received {@Reference}, and that source is stored on the
        ' InvoiceNumber column link.
        Assert.Equal("{@Reference}", saved.Links("<DocumentDestination2><Id>InvoiceNumber</Id></DocumentDestination2>").Source)
    End Sub

    <Fact>
    Public Sub ActionEvent_RenamedAndDeletedIndexFieldsFollowInTheLinks()
        Dim file = MakeBatchClass("secret", "R-1")
        Dim setup As New ReleaseSetupData(file, "Invoice", "SharePoint")
        Dim links = setup.Links
        ' A text constant holding two index field tokens shows how rename and delete reach inside
        ' constants.
        links.Add("{@Vendor} / {@Reference}", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "<DocumentDestination2><Id>Title</Id></DocumentDestination2>")
        Dim script As New KfxReleaseSetupScript() With {.SetupData = setup}

        ' The events run in order: START, a rename of Vendor to Supplier, then a delete of
        ' Reference.
        For Each action In {KfxActionValue.KFX_REL_START, KfxActionValue.KFX_REL_INDEXFIELD_RENAME, KfxActionValue.KFX_REL_INDEXFIELD_DELETE}
            Dim data1 As String = If(action = KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Reference")
            Dim data2 As String = "Supplier"
            Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.ActionEvent(action, data1, data2))
        Next

        ' The rename turned {@Vendor} into {@Supplier}, and the delete removed {@Reference} but
        ' kept the text between the tokens.
        Assert.Equal("{@Supplier} / ", links("<DocumentDestination2><Id>Title</Id></DocumentDestination2>").Source)
    End Sub

End Class
