Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Xml.Export.ReleaseScript
Imports Galtarix.Xml.Export.Utility
Imports Xunit

''' <summary>
''' The XML export script as the hosts drive it: the setup script over the setup data of a batch class file,
''' the release script over two documents of one page each.
''' </summary>
Public Class ReleaseScriptTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp path, because xUnit builds a new instance of
    ''' the class for every test; Dispose removes it again.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "xmlexport-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The release writes both the XML and the images here. The constructor does not create this
    ''' folder, and ExportedFiles reads it only after a release has run.
    ''' </summary>
    Private ReadOnly _export As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(_dir, "Batch"))
        _export = Path.Combine(_dir, "Export")
        ' Each page file holds "page " plus its own name, so a test can tell which source a copy
        ' came from. For example, 00000002.TIF must read "page 2.tif". The two PDFs serve the PDF
        ' image type test.
        For Each name In {"1.tif", "2.tif", "1.txt", "1.pdf", "2.pdf"}
            File.WriteAllText(Path.Combine(_dir, "Batch", name), "page " & name)
        Next
        ' Text files are off (TextFileEnabled="0"), the batch field Region has the value North,
        ' and each of the two documents has one page. The page paths point at the files written
        ' above under _dir.
        Dim batchClass = <BatchClass Name="Invoices" ID="1" TextFileEnabled="0">
                             <ImageType Type="0" Description="Multipage TIFF (CCITT Group 4)" MultiplePage="1"/>
                             <BatchField Name="Region"/>
                             <DocumentClass Name="Invoice" ID="1">
                                 <IndexField Name="Invoice Number"/>
                                 <IndexField Name="Vendor"/>
                             </DocumentClass>
                             <Batch Name="Batch 0001">
                                 <BatchFieldValue Name="Region" Value="North"/>
                                 <Document ID="1"><IndexValue Name="Invoice Number" Value="INV-1001"/><IndexValue Name="Vendor" Value="Acme"/><Page File="Batch/1.tif"/></Document>
                                 <Document ID="2"><IndexValue Name="Invoice Number" Value="INV-1002"/><IndexValue Name="Vendor" Value="Globex"/><Page File="Batch/2.tif"/></Document>
                             </Batch>
                         </BatchClass>
        ' Tests load a BatchClassFile from this path. Tests that need a different class load the
        ' XML, change it and save it back here first.
        batchClass.Save(BatchClassPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the export folder and anything a test wrote beside the
        ' batch class.
        Directory.Delete(_dir, True)
    End Sub

    Private ReadOnly Property BatchClassPath As String
        Get
            Return Path.Combine(_dir, "Invoices.xml")
        End Get
    End Property

    ''' <summary>
    ''' A release setup as the setup form saves it: XML and image folder links, the index fields mapped
    ''' to XML elements, the standard file name, replace on duplicates; settings override properties.
    ''' </summary>
    Private Function Configure(file As BatchClassFile, ParamArray settings As String()) As ReleaseSetupData
        ' This document class and release script name pair is the same one RunUIOpensEveryTab...
        ' uses when it reads the saved setup back.
        Dim setup As New ReleaseSetupData(file, "Invoice", "XML Export")
        ' These are the defaults. A later pair in settings with the same key replaces the value,
        ' and a new key is added. For example, Configure(file, "ImageType", "GALTARIX_PDF") turns
        ' MTIFF_G4 into GALTARIX_PDF.
        Dim props As New Dictionary(Of String, String) From {
            {"Standard FileName", "True"}, {"Replace if Duplicate", "True"}, {"Enable Image Storage", "True"},
            {"ImageType", AC_IMAGE_TYPE.MTIFF_G4.ToString()}, {"Secondary Image Type", "NONE"}, {"XML With UTF 8", "True"}}
        ' Settings are read as name/value pairs, so the array must hold an even count; a trailing
        ' name alone makes settings(i + 1) throw.
        For i As Integer = 0 To settings.Length - 1 Step 2
            props(settings(i)) = settings(i + 1)
        Next
        ' Custom properties are copied only after the overrides are applied, so each key goes in
        ' once with its final value.
        For Each p In props
            setup.CustomProperties.Add(p.Key, p.Value)
        Next
        ' The export folder, passed through FixLinksPath, is the text-constant source of both
        ' folder links that follow.
        Dim fake As String = DirectoryUtil.FixLinksPath.GetFakePath(_export)
        ' The XML and image destinations share _export with an empty dynamic path, so a document's
        ' XML and its image land side by side, as in 00000001.xml next to 00000001.TIF.
        setup.Links.Add(fake, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(New StorageXmlOutputDestination With {.StaticPath = _export, .DynamicPath = ""}))
        setup.Links.Add(fake, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(New StorageImageOutputDestination With {.StaticPath = _export, .DynamicPath = ""}))
        ' The counter gives each index field its position as both name and order: Invoice Number
        ' gets "1" and Vendor gets "2". ReleaseDoc... expects the DOCUMENTINDEX values in that
        ' order, INV-1001 then Acme.
        Dim order As Integer = 0
        For Each field In {"Invoice Number", "Vendor"}
            order += 1
            ' An empty ContainerName keeps the field at document level. FolderIndexFieldGoes...
            ' adds a third link with a container instead.
            setup.Links.Add(field, KfxLinkSourceType.KFX_REL_INDEXFIELD, DestinationSerializer.Serialize(New DocumentAttributeDestination With {.Name = order.ToString(), .Order = order, .ContainerName = ""}))
        Next
        Return setup
    End Function

    ''' <summary>
    ''' Releases every document of the batch through the release script, as the Release module does.
    ''' </summary>
    Private Function ReleaseAll(file As BatchClassFile, setup As ReleaseSetupData) As List(Of KfxReturnValue)
        Dim results As New List(Of KfxReturnValue)
        ' One script instance serves the whole batch, so it is opened once and closed once.
        Dim script As New KfxReleaseScript()
        Dim data As ReleaseData = Nothing
        Dim batch = file.Root.Element("Batch")
        For Each document In batch.Elements("Document")
            ' The first document builds the ReleaseData and opens the script. Every later document
            ' is loaded into that same data object by SetDocument, so the open script sees the
            ' next document without being reopened.
            If data Is Nothing Then
                data = New ReleaseData(setup, batch, document)
                script.DocumentData = data
                Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript())
            Else
                data.SetDocument(batch, document)
            End If
            ' Results are collected in document order and not checked here, so callers can assert
            ' success or error for each document.
            results.Add(script.ReleaseDoc())
        Next
        script.CloseScript()
        Return results
    End Function

    Private Function ExportedFiles() As String()
        ' Only top-level file names are listed, sorted, so they compare with fixed arrays. Files
        ' in subfolders are not seen, which is why the custom folder test checks its path with
        ' File.Exists.
        Return Directory.GetFiles(_export).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
    End Function

    <Fact>
    Public Sub RunUIOpensEveryTabAndSavesTheSettingsIntoCustomPropertiesAndLinks()
        Dim file As New BatchClassFile(BatchClassPath)
        ' No release setup has been saved for this class yet, so the form opens on its defaults.
        Dim script As New KfxReleaseSetupScript With {.SetupData = New ReleaseSetupData(file, "Invoice", "XML Export")}
        Dim tabs As New List(Of String)
        ' A Windows Forms timer ticks only through a running message loop. RunUI blocks while its
        ' form is up, and that form's loop handles these ticks.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.OfType(Of SetupForm)().FirstOrDefault()
                ' Ticks before the form exists do nothing. The first tick that finds it stops the
                ' timer, so the form is driven only once.
                If form Is Nothing Then Return
                timer.Stop()
                Try
                    Dim tabControl = CType(form.Controls.Find("SetupTabControl", True)(0), TabControl)
                    ' Selecting each page in turn brings every tab up once. The caption count is
                    ' asserted to be 5 below.
                    For Each page As TabPage In tabControl.TabPages
                        tabControl.SelectedTab = page
                        tabs.Add(page.Text)
                    Next
                    ' The working folder typed here is expected back as the ImageFilePath
                    ' attribute of the saved setup.
                    form.Controls.Find("txtWorkingFolder", True)(0).Text = _dir
                    CType(form.Controls.Find("rbnRenameDuplicate", True)(0), RadioButton).Checked = True
                    ' Apply writes the setup into the batch class file. Cancel in Finally then
                    ' closes the form even if a Find fails, so RunUI returns instead of waiting
                    ' forever.
                    CType(form.Controls.Find("btnApply", True)(0), Button).PerformClick()
                Finally
                    CType(form.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                End Try
            End Sub
        timer.Start()

        ' The calls run in host order: OpenScript, RunUI, then CloseScript.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.OpenScript())
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.RunUI())
        script.CloseScript()

        Assert.Equal(5, tabs.Count)
        ' The file is reloaded from disk, so the asserts prove Apply saved the setup rather than
        ' only changing it in memory.
        Dim saved = New BatchClassFile(BatchClassPath).Setup("Invoice", "XML Export")
        ' Single throws if the property is missing or appears twice, so each lookup also checks
        ' that the name is unique.
        Dim prop = Function(name As String) saved.Elements("CustomProperty").Single(Function(p) p.Attribute("Name").Value = name).Attribute("Value").Value
        Assert.Equal("True", prop("Rename if Duplicate"))
        Assert.Equal("False", prop("Replace if Duplicate"))
        Assert.Equal(_dir, saved.Attribute("ImageFilePath").Value)
        ' Each link's Destination is deserialized so the links can be counted by destination type.
        Dim destinations = saved.Elements("Link").Select(Function(l) DestinationSerializer.Deserialize(l.Attribute("Destination").Value)).ToList()
        Assert.Equal(3, destinations.OfType(Of DocumentAttributeDestination)().Count())
        Assert.Single(destinations.OfType(Of StorageXmlOutputDestination)())
    End Sub

    ''' <summary>A timer that closes each message box it finds and adds its caption to boxes.</summary>
    Private Function MessageBoxCloser(boxes As List(Of String)) As Timer
        ' The timer is never stopped here; it keeps closing boxes until the caller stops it.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' The message box is matched by its runtime type name, and only one box is closed
                ' per tick.
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box Is Nothing Then Return
                boxes.Add(box.Text)
                box.Close()
            End Sub
        Return timer
    End Function

    ''' <summary>Applies a new setup with OCR output checked; returns the captions of the message boxes it showed.</summary>
    Private Function ApplyWithOcrOutput(textFileEnabled As String) As List(Of String)
        ' TextFileEnabled is rewritten and any saved ReleaseSetup removed, so each call applies a
        ' new setup. The second call in OcrOutputIsWarned... does not see the first call's saved
        ' setup.
        Dim root = XElement.Load(BatchClassPath)
        root.SetAttributeValue("TextFileEnabled", textFileEnabled)
        root.Element("DocumentClass").Elements("ReleaseSetup").Remove()
        root.Save(BatchClassPath)
        Dim script As New KfxReleaseSetupScript With {.SetupData = New ReleaseSetupData(New BatchClassFile(BatchClassPath), "Invoice", "XML Export")}
        Dim boxes As New List(Of String)
        ' The boxes come up inside the click, so a second timer closes them.
        Dim boxTimer = MessageBoxCloser(boxes)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.OfType(Of SetupForm)().FirstOrDefault()
                If form Is Nothing Then Return
                timer.Stop()
                Try
                    form.Controls.Find("txtWorkingFolder", True)(0).Text = _dir
                    CType(form.Controls.Find("ckbOCROutput", True)(0), CheckBox).Checked = True
                    CType(form.Controls.Find("btnApply", True)(0), Button).PerformClick()
                Finally
                    CType(form.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                End Try
            End Sub
        ' The box timer starts first so it is already running when Apply raises a box.
        boxTimer.Start()
        timer.Start()
        ' The return values are ignored; only the captured captions matter to the callers.
        script.OpenScript()
        script.RunUI()
        script.CloseScript()
        boxTimer.Stop()
        Return boxes
    End Function

    <Fact>
    Public Sub OcrOutputIsWarnedAboutOnlyWhenTheTextFilesAreOff()
        ' With text files on ("1") no box appears. With them off ("0"), exactly one box warns
        ' about OCR output.
        Assert.Empty(ApplyWithOcrOutput("1"))
        Assert.Single(ApplyWithOcrOutput("0"))
    End Sub

    <Fact>
    Public Sub FolderIndexFieldGoesUnderItsFolderByItsOwnName()
        Dim file As BatchClassFile = WithCustomerFolderField()
        Dim setup = Configure(file)
        ' IndexFields(3) is the folder field added by WithCustomerFolderField, as the Customer
        ' assertion below confirms.
        Dim field As IIndexField = setup.IndexFields(3)
        ' ContainerType 1 and the field's folder class as container put this value under a folder
        ' element. Order 3 follows the two document fields set up by Configure.
        setup.Links.Add(field.Name, KfxLinkSourceType.KFX_REL_INDEXFIELD, DestinationSerializer.Serialize(New DocumentAttributeDestination With {.Name = "3", .Order = 3, .ContainerName = field.FolderClassName, .ContainerType = 1}))
        ' Element returns the first Document only, so only 00000001.xml is checked.
        file.Root.Element("Batch").Element("Document").Add(New XElement("IndexValue", New XAttribute("Name", field.Name), New XAttribute("Value", "Springfield Ltd")))

        ReleaseAll(file, setup)

        Dim folder = XElement.Load(Path.Combine(_export, "00000001.xml")).Element("FOLDERINDEX")
        Assert.Equal("Customer", folder.Attribute("Name").Value)
        ' FOLDERFIELD is named by the field's own name, "Name", not by the bracketed form
        ' "[Customer].Name".
        Assert.Equal("Name", folder.Element("FOLDERFIELD").Attribute("Name").Value)
        Assert.Equal("Springfield Ltd", folder.Element("FOLDERFIELD").Value)
    End Sub

    ''' <summary>The batch-class file with the folder field [Customer].Name added to its document class.</summary>
    Private Function WithCustomerFolderField() As BatchClassFile
        Dim root = XElement.Load(BatchClassPath)
        ' The added IndexField has no Name attribute, only its folder class and folder field. Its
        ' value is stored under "[Customer].Name", as the custom folder test shows.
        root.Element("DocumentClass").Add(<IndexField FolderClassName="Customer" FolderIndexFieldName="Name"/>)
        root.Save(BatchClassPath)
        ' A new BatchClassFile is loaded so it reflects the saved change.
        Return New BatchClassFile(BatchClassPath)
    End Function

    ''' <summary>The item of that name in a menu or its submenus.</summary>
    Private Shared Function MenuItem(items As ToolStripItemCollection, name As String) As ToolStripItem
        ' The search is depth-first and returns the first match in menu order. Every item must be
        ' a ToolStripMenuItem, or the For Each cast throws.
        For Each item As ToolStripMenuItem In items
            Dim found = If(item.Name = name, item, MenuItem(item.DropDownItems, name))
            If found IsNot Nothing Then Return found
        Next
        ' When nothing is found the result is Nothing, and a caller's PerformClick on it throws.
        Return Nothing
    End Function

    <Fact>
    Public Sub CustomFolderLevelsOfAFolderFieldAndABatchFieldReleaseIntoTheirValues()
        Dim file As BatchClassFile = WithCustomerFolderField()
        file.Root.Element("Batch").Element("Document").Add(<IndexValue Name="[Customer].Name" Value="Springfield Ltd"/>)
        Dim setup = Configure(file)
        ' Only the XML link's destination deserializes to StorageXmlOutputDestination, which sets
        ' it apart from the image link.
        Dim xmlLink = setup.Links.Cast(Of ILink)().First(Function(l) TypeOf DestinationSerializer.Deserialize(l.Destination) Is StorageXmlOutputDestination)
        ' The two levels as picked from the custom folder form's Add Folder menu.
        Using form As New CustomFolderForm(setup, New StorageFolderItem(_export, _export, "\"), "")
            ' Button.PerformClick does nothing unless the button can be selected, so the form must
            ' be visible.
            form.Show()
            ' The context menu is a non-public property read by reflection. If the name changes,
            ' GetProperty returns Nothing and GetValue throws.
            Dim menu = CType(GetType(CustomFolderForm).GetProperty("LinksContextMenu1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ToolStrip)
            ' The order of the picks gives the nesting: the folder value Springfield Ltd comes
            ' first, then the batch value North.
            For Each level In {"[Customer].Name", "Region"}
                CType(form.Controls.Find("btnAddFolder", True)(0), Button).PerformClick()
                MenuItem(menu.Items, level).PerformClick()
            Next
            ' form.Path is read before Using disposes the form and becomes the new source of the
            ' XML link.
            xmlLink.Source = DirectoryUtil.FixLinksPath.GetFakePath(form.Path)
        End Using

        ReleaseAll(file, setup)

        ' On failure the assert message shows the link source that was built.
        Assert.True(IO.File.Exists(Path.Combine(_export, "Springfield Ltd", "North", "00000001.xml")), xmlLink.Source)
    End Sub

    <Fact>
    Public Sub ActionEventsRenameAndDeleteTheLinksOfAnIndexField()
        Dim setup = Configure(New BatchClassFile(BatchClassPath))
        Dim script As New KfxReleaseSetupScript With {.SetupData = setup}

        ' Renaming Vendor to Supplier and deleting Invoice Number should leave exactly one index
        ' field source. The filter skips the text-constant folder links.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Supplier"))
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_DELETE, "Invoice Number", ""))

        Dim sources = setup.Links.Cast(Of ILink)().Where(Function(l) l.SourceType = KfxLinkSourceType.KFX_REL_INDEXFIELD).Select(Function(l) l.Source).ToArray()
        Assert.Equal({"Supplier"}, sources)
    End Sub

    <Fact>
    Public Sub ContainerRenameKeepsTheSourceTypeOfItsFieldLinks()
        Dim setup = Configure(New BatchClassFile(BatchClassPath))
        ' This link's container is Lines with ContainerType 2.
        setup.Links.Add("Total", KfxLinkSourceType.KFX_REL_INDEXFIELD, DestinationSerializer.Serialize(New DocumentAttributeDestination With {.Name = "3", .Order = 3, .ContainerName = "Lines", .ContainerType = 2}))
        Dim script As New KfxReleaseSetupScript With {.SetupData = setup}

        ' The folder class rename rewrites ContainerName inside the serialized destination text.
        ' SourceType is expected to stay KFX_REL_INDEXFIELD.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, script.ActionEvent(KfxActionValue.KFX_REL_FOLDERCLASS_RENAME, "Lines", "Items"))

        Dim link = setup.Links.Cast(Of ILink)().Single(Function(l) l.Source = "Total")
        Assert.Equal(KfxLinkSourceType.KFX_REL_INDEXFIELD, link.SourceType)
        Assert.Contains("<ContainerName>Items</ContainerName>", link.Destination)
    End Sub

    <Fact>
    Public Sub RunUIReportsASavedSetupThatCannotBeLoaded()
        ' The saved setup has no "Number Retry", which the Default Storage tab cannot load.
        Configure(New BatchClassFile(BatchClassPath)).Apply()
        ' Apply has saved Configure's properties to disk, and this setup data reloads them.
        Dim script As New KfxReleaseSetupScript With {.SetupData = New ReleaseSetupData(New BatchClassFile(BatchClassPath), "Invoice", "XML Export")}
        Dim boxes As New List(Of String)
        ' The box appears inside RunUI, so the closer must already be running.
        Dim timer = MessageBoxCloser(boxes)
        timer.Start()
        ' RunUI is called here without OpenScript.
        Dim result = script.RunUI()
        timer.Stop()

        ' The unloadable setup gives KFX_REL_ERROR and exactly one message box.
        Assert.Equal(KfxReturnValue.KFX_REL_ERROR, result)
        Assert.Single(boxes)
    End Sub

    <Fact>
    Public Sub ReleaseDocWritesTheXmlAndCopiesTheImageOfEachDocument()
        Dim file As New BatchClassFile(BatchClassPath)

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseAll(file, Configure(file)).ToArray())

        ' Names are the document ID padded to eight digits, with the image extension in upper case
        ' (.TIF) and the XML in lower case.
        Assert.Equal({"00000001.TIF", "00000001.xml", "00000002.TIF", "00000002.xml"}, ExportedFiles())
        Assert.Equal("page 2.tif", IO.File.ReadAllText(Path.Combine(_export, "00000002.TIF")))
        Dim xml = XElement.Load(Path.Combine(_export, "00000001.xml"))
        Assert.Equal("1", xml.Attribute("UniqueDocumentID").Value)
        Assert.Equal({"INV-1001", "Acme"}, xml.Elements("DOCUMENTINDEX").Select(Function(e) e.Value).ToArray())
        ' EndsWith allows the file name to carry a folder in front of the image name.
        Assert.EndsWith("00000001.TIF", xml.Element("EXTERNALFILES").Element("PRIMARYFILE").Attribute("FileName").Value)
    End Sub

    <Fact>
    Public Sub GaltarixPdfImageTypeReleasesTheDocumentsPdf()
        Dim file As New BatchClassFile(BatchClassPath)
        For Each document In file.Root.Element("Batch").Elements("Document")
            ' Each document's Pdf attribute points at its own file, for example Batch/2.pdf for ID
            ' 2.
            document.SetAttributeValue("Pdf", "Batch/" & document.Attribute("ID").Value & ".pdf")
        Next

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseAll(file, Configure(file, "ImageType", AC_IMAGE_TYPE.GALTARIX_PDF.ToString())).ToArray())

        Assert.Equal({"00000001.PDF", "00000001.xml", "00000002.PDF", "00000002.xml"}, ExportedFiles())
        ' The content proves document 2's PDF was copied from Batch/2.pdf.
        Assert.Equal("page 2.pdf", IO.File.ReadAllText(Path.Combine(_export, "00000002.PDF")))
    End Sub

    <Fact>
    Public Sub ADocumentWithoutPagesIsNotReleasedWithoutItsImage()
        Dim file As New BatchClassFile(BatchClassPath)
        ' Elements on the sequence removes the pages of every document, not only the first.
        file.Root.Element("Batch").Elements("Document").Elements("Page").Remove()

        For Each type In {AC_IMAGE_TYPE.MTIFF_G4, AC_IMAGE_TYPE.TIFF_G4}
            ' Both the multipage and the single-page TIFF type give an error for every page-less
            ' document.
            Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseAll(file, Configure(file, "ImageType", type.ToString())).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub FileNameFollowsTheNamingSetting()
        Dim file As New BatchClassFile(BatchClassPath)
        ' With Decimal FileName and Leading Zero the name has ten digits, so document 2 gives
        ' 0000000002.xml.
        ReleaseAll(file, Configure(file, "Standard FileName", "False", "Decimal FileName", "True", "Leading Zero", "True"))
        Dim custom = Configure(file, "Standard FileName", "False", "Custom FileName", "True")
        ' The custom file name is built from link sources: {@Invoice Number}_{@Vendor} yields
        ' INV-1001_Acme for document 1.
        GeneralUtil.SaveLinkSources(New LinksAdapter(custom.Links), "{@Invoice Number}_{@Vendor}", "Link_Custom_FileName")
        ReleaseAll(file, custom)

        ' Both releases write to the same folder, so the checks use Contains rather than the exact
        ' list.
        Assert.Contains("0000000002.xml", ExportedFiles())
        Assert.Contains("INV-1001_Acme.xml", ExportedFiles())
    End Sub

    <Fact>
    Public Sub DuplicateDocumentIsReplacedRenamedOrRefusedAsSet()
        Dim file As New BatchClassFile(BatchClassPath)
        ReleaseAll(file, Configure(file))
        ' Replacing keeps the count at four: two XML files and two images.
        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseAll(file, Configure(file)).ToArray())
        Assert.Equal(4, ExportedFiles().Length)

        ' Renaming adds a _V1 copy of each XML file and each image, raising the count from 4 to 8.
        ReleaseAll(file, Configure(file, "Replace if Duplicate", "False", "Rename if Duplicate", "True"))
        Assert.Contains("00000001_V1.xml", ExportedFiles())
        Assert.Contains("00000002_V1.TIF", ExportedFiles())

        ' With Error if Duplicate both documents fail, a message names the existing file, and
        ' nothing is written, so the count stays at 8.
        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseAll(file, Configure(file, "Replace if Duplicate", "False", "Error if Duplicate", "True")).ToArray())
        Assert.Contains(file.Messages, Function(m) m.Contains("The file 00000001 already exists."))
        Assert.Equal(8, ExportedFiles().Length)
    End Sub

    <Fact>
    Public Sub XsltTransformsTheDocumentXml()
        Dim file As New BatchClassFile(BatchClassPath)
        ' The template matches the DOCUMENT root and builds its attributes from DOCUMENTINDEX
        ' values.
        Dim xslt = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/DOCUMENT"">" &
                   "<Invoice Number=""{DOCUMENTINDEX[@Name='Invoice Number']}"" Vendor=""{DOCUMENTINDEX[@Name='Vendor']}""/></xsl:template></xsl:stylesheet>"

        ' The stylesheet is stored in two properties split at character 100. It is only valid when
        ' rejoined in the order ::1, ::2.
        ReleaseAll(file, Configure(file, "CP_XSLT_ENABLED", "True", "XSLT_REPOSITORY::1", xslt.Substring(0, 100), "XSLT_REPOSITORY::2", xslt.Substring(100)))

        Dim invoice = XElement.Load(Path.Combine(_export, "00000002.xml"))
        Assert.Equal("Invoice", invoice.Name.LocalName)
        Assert.Equal("INV-1002", invoice.Attribute("Number").Value)
        Assert.Equal("Globex", invoice.Attribute("Vendor").Value)
    End Sub

    <Fact>
    Public Sub FailedDocumentIsRolledBack()
        Dim file As New BatchClassFile(BatchClassPath)

        ' The stored stylesheet is cut short, so the XML fails after the image was exported.
        Dim results = ReleaseAll(file, Configure(file, "CP_XSLT_ENABLED", "True", "XSLT_REPOSITORY::1", "<xsl:stylesheet version=""1.0"""))

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, results.ToArray())
        ' No files remain, so the image each document exported before its XML failed is removed
        ' again.
        Assert.Empty(ExportedFiles())
        ' There is one message for each failed document: 2.
        Assert.Equal(2, file.Messages.Count)
    End Sub

    <Fact>
    Public Sub EmptyReleaseFolderNameGivesTheScriptsError()
        Dim file As New BatchClassFile(BatchClassPath)
        Dim setup = Configure(file)
        Dim xmlLink = setup.Links.Cast(Of ILink)().First(Function(l) TypeOf DestinationSerializer.Deserialize(l.Destination) Is StorageXmlOutputDestination)
        ' In Visual Basic "\\" is two backslashes, so the path holds an empty folder name between
        ' them.
        xmlLink.Source = DirectoryUtil.FixLinksPath.GetFakePath(_export & "\\Xml")

        Assert.Equal(New KfxReturnValue() {KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseAll(file, setup).ToArray())
        ' Every logged message must carry the script's own text about the empty folder name.
        Assert.All(file.Messages, Sub(m) Assert.Contains("A folder name must not be empty.", m))
    End Sub
End Class
