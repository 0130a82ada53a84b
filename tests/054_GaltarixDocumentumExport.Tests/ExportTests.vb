Imports System.IO
Imports System.Xml.Linq
Imports Galtarix.Documentum.Export
Imports Galtarix.ReleaseLib
Imports Xunit

''' <summary>
''' The Documentum release and setup scripts as the Release and Administration modules call them, over the example batch
''' class and a copy of the example repository in the DFS stand-in's store.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Name under which ReleaseSetupData looks up the release setup of the "Invoice" document
    ''' class.
    ''' </summary>
    Private Const SETUP_NAME As String = "Galtarix.Documentum.Export.Setup.8"
    ''' <summary>
    ''' Private working copy per test instance, removed in Dispose.
    ''' </summary>
    Private ReadOnly m_strFolder As String = Path.Combine(Path.GetTempPath(), "dctm054-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' strFile is relative to the working directory and begins with "example", so each copy
        ' lands under m_strFolder with the same relative path.
        For Each strFile As String In Directory.GetFiles("example", "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.Combine(m_strFolder, Path.GetDirectoryName(strFile)))
            File.Copy(strFile, Path.Combine(m_strFolder, strFile))
        Next
        Dim oFile As XDocument = XDocument.Load(BatchClassPath)
        ' ImageFilePath is pointed at a fresh work folder inside the temp folder and the batch
        ' class is saved, so the release writes there rather than in the shared copy.
        oFile.Descendants("ReleaseSetup").Single().SetAttributeValue("ImageFilePath", Path.Combine(m_strFolder, "work"))
        oFile.Save(BatchClassPath)
        Directory.CreateDirectory(Path.Combine(m_strFolder, "work"))
        ' Pointing DFS_STORE at the copied example folder puts the repository at
        ' example/DEMO/repository.xml, the file that Objects reads.
        Environment.SetEnvironmentVariable("DFS_STORE", Path.Combine(m_strFolder, "example"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_strFolder, True)
    End Sub

    Private ReadOnly Property BatchClassPath As String
        Get
            Return Path.Combine(m_strFolder, "example", "Invoices.xml")
        End Get
    End Property

    Private Function Objects(ByVal type As String) As List(Of XElement)
        ' Reloads the repository on every call and keeps only objects whose type attribute
        ' matches.
        Return XElement.Load(Path.Combine(m_strFolder, "example", "DEMO", "repository.xml")).Elements("object").Where(Function(o) o.@type = type).ToList()
    End Function

    ''' <summary>Releases every document of the batch the way the Release module does.</summary>
    Private Function ReleaseBatch(ByRef messages As List(Of String)) As KfxReturnValue()
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", SETUP_NAME)
        ' ReleaseData and OpenScript are set up only once, for the first document. Later documents
        ' reuse the same data through SetDocument, and CloseScript runs once after the loop.
        Dim oBatch As XElement = oFile.Root.Element("Batch")
        Dim oData As ReleaseData = Nothing
        Dim oScript As New KfxReleaseScript()
        Dim results As New List(Of KfxReturnValue)
        For Each oDocument As XElement In oBatch.Elements("Document")
            ' With no Document elements, OpenScript is never called, but CloseScript still is.
            If oData Is Nothing Then
                oData = New ReleaseData(oSetup, oBatch, oDocument)
                oScript.DocumentData = oData
                Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.OpenScript())
            Else
                oData.SetDocument(oBatch, oDocument)
            End If
            results.Add(oScript.ReleaseDoc())
        Next
        oScript.CloseScript()
        ' The messages are copied from the batch class file after CloseScript, so messages written
        ' while the script closes are included.
        messages = oFile.Messages.ToList()
        Return results.ToArray()
    End Function

    <Fact>
    Public Sub ReleaseFilesEachDocumentInItsVendorFolderStartsItsRoutingThenVersionsIt()
        Dim messages As List(Of String) = Nothing
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch(messages))
        Assert.Empty(messages)

        Dim folders = Objects("gx_vendor_folder")
        Assert.Equal({"/Invoices/Acme", "/Invoices/Globex"}, folders.Select(Function(f) f.<r_folder_path>.Value))
        Dim documents = Objects("gx_invoice")
        ' Each document's name, vendor, amount and ACL are joined with the path of the folder
        ' whose id equals its i_folder_id, so each must sit in its own vendor folder.
        Assert.Equal({"INV-1001|Acme|120.5|gx_invoice_acl|/Invoices/Acme", "INV-1002|Globex|99.9|gx_invoice_acl|/Invoices/Globex"},
                     documents.Select(Function(d) String.Join("|", d.<object_name>.Value, d.<vendor>.Value, d.<amount>.Value, d.<acl_name>.Value,
                                                              folders.Single(Function(f) CStr(f.@id) = d.<i_folder_id>.Value).<r_folder_path>.Value)))
        Assert.Equal("II*" & vbNullChar & " first invoice" & vbLf, File.ReadAllText(Path.Combine(m_strFolder, "example", "DEMO", "content", documents(0).<content>.@file)))
        ' Lifecycle attached in its first state, the workflow and the distribution list started for each document.
        Assert.All(documents, Sub(d) Assert.Equal("460004d200000001|0", d.<r_policy_id>.Value & "|" & d.<r_current_state>.Value))
        ' Two workflows per document, in release order: each document's approval workflow, then
        ' its distribution list.
        Assert.Equal({"Invoice Approval", "dmSendToDistributionList", "Invoice Approval", "dmSendToDistributionList"}, Objects("dm_workflow").Select(Function(w) w.<object_name>.Value))

        ' Released again, each document gets a new major version; no folder is added.
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch(messages))
        ' A second release reuses the two vendor folders instead of adding new ones.
        Assert.Equal(2, Objects("gx_vendor_folder").Count)
        ' Each invoice now has its original 1.0 and a 2.0 carrying CURRENT, sorted by name and
        ' labels.
        Assert.Equal({"INV-1001|1.0", "INV-1001|2.0,CURRENT", "INV-1002|1.0", "INV-1002|2.0,CURRENT"},
                     Objects("gx_invoice").Select(Function(d) d.<object_name>.Value & "|" & String.Join(",", d.<r_version_label>.Select(Function(l) l.Value))).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub ReleaseRollsBackTheFoldersItMadeWhenAFolderNameIsMissing()
        ' A third level whose name comes from an index field left empty.
        Dim oFile As XDocument = XDocument.Load(BatchClassPath)
        Dim oSetup As XElement = oFile.Descendants("ReleaseSetup").Single()
        ' The setup now builds three folder levels instead of the copied setting.
        oSetup.Elements("CustomProperty").Single(Function(p) p.@Name = "Storage Folder Levels").SetAttributeValue("Value", "3")
        ' The new link feeds the added level's object_name from Region. The only BatchFieldValue
        ' is emptied below, so that name is blank.
        oSetup.Add(New XElement("Link", New XAttribute("Source", "Region"), New XAttribute("SourceType", "3"), New XAttribute("Destination", "SO:_2::object_name")))
        oFile.Descendants("BatchFieldValue").Single().SetAttributeValue("Value", "")
        oFile.Save(BatchClassPath)

        Dim messages As List(Of String) = Nothing
        ' Both documents fail, since the batch field is blank for every document.
        Assert.Equal({KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseBatch(messages))
        ' No vendor folder and no invoice remain, so the folders that were made before the failure
        ' were removed again.
        Assert.Empty(Objects("gx_vendor_folder"))
        Assert.Empty(Objects("gx_invoice"))
    End Sub

    <Fact>
    Public Sub FieldRenameAndDeleteEventsFollowTheLinks()
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", SETUP_NAME)
        ' A text-constant link that names two index fields in {@...} form, stored under its
        ' destination key.
        oSetup.Links.Add("{@Vendor}-{@Invoice Number}", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "Document Links::title")
        Dim oScript As New KfxReleaseSetupScript()
        oScript.SetupData = oSetup
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Supplier"))
        ' The rename rewrites only the {@Vendor} reference inside the template and leaves
        ' {@Invoice Number} as it was.
        Assert.Equal("{@Supplier}-{@Invoice Number}", oSetup.Links("Document Links::title").Source)

        ' A deleted field's document links are emptied, to be linked anew.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_DELETE, "Supplier", ""))
        Assert.Equal("", oSetup.Links("Document Links::title").Source)
        ' Handling the deletion also sets the ActionEvent_Dirty custom property to "True".
        Assert.Equal("True", oSetup.CustomProperties("ActionEvent_Dirty").Value)
        oScript.CloseScript()
    End Sub
End Class
