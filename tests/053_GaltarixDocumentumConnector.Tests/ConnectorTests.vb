Imports System.IO
Imports System.Xml.Linq
Imports Galtarix.Documentum.Connector
Imports Galtarix.Documentum.ConnectorInterface
Imports Xunit

''' <summary>
''' The connector's jobs against a copy of the example repository in the stand-in's store (DFS_STORE).
''' </summary>
Public Class ConnectorTests
    Implements IDisposable

    Private Const SITE As String = "http://localhost:9080/dfs"
    ''' <summary>
    ''' The endpoint passed to Connect and to the static GetDocBaseList, and expected back from
    ''' SiteUrl, so all three must use the same string.
    ''' </summary>
    Private ReadOnly m_strStore As String = Path.Combine(Path.GetTempPath(), "dfs053-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' xUnit builds a new class instance for every Fact, so each test starts with its own
    ''' connector, already connected by the constructor.
    ''' </summary>
    Private ReadOnly m_oConnector As New Connector()

    ''' <summary>
    ''' The example repository is copied into a DEMO subfolder of the private store. DFS_STORE is
    ''' set before Connect, so the logon already works against this copy.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_strStore, "DEMO"))
        ' The source path is relative, so the tests need DEMO/repository.xml under the working
        ' directory.
        File.Copy(Path.Combine("DEMO", "repository.xml"), Path.Combine(m_strStore, "DEMO", "repository.xml"))
        Environment.SetEnvironmentVariable("DFS_STORE", m_strStore)
        m_oConnector.Connect("alice", "alice-pw", "DEMO", New Uri(SITE), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the whole store recursively, including the files written by Image and the
        ' content files that the connector stored under DEMO/content.
        Directory.Delete(m_strStore, True)
    End Sub

    ''' <summary>
    ''' Reloads repository.xml from disk on every call, so the assertions see what the connector has
    ''' written rather than an earlier snapshot.
    ''' </summary>
    Private Function Repository() As XElement
        Return XElement.Load(Path.Combine(m_strStore, "DEMO", "repository.xml"))
    End Function

    ''' <summary>
    ''' Image files go in the store root, not under DEMO. The returned full path becomes the image
    ''' part's path in NewDocument.
    ''' </summary>
    Private Function Image(ByVal name As String, ByVal text As String) As String
        Dim strPath As String = Path.Combine(m_strStore, name)
        File.WriteAllText(strPath, text)
        Return strPath
    End Function

    ''' <summary>
    ''' object_name and invoice_number both take the given number, and amount is always 12.5. The
    ''' stored amount is therefore checked as "12.5".
    ''' </summary>
    Private Function NewDocument(ByVal number As String, ByVal image As String) As BackendDocument
        Dim oDocument As New BackendDocument(New List(Of IBackendField) From {
            New BackendField("object_name", number, IBackendField.TypeEnum.String, ","),
            New BackendField("invoice_number", number, IBackendField.TypeEnum.String, ","),
            New BackendField("amount", 12.5, IBackendField.TypeEnum.Double, ",")})
        ' There is exactly one image part, with extension tif and format tiff, which matches the
        ' format that GetDefaultSuggestedFileFormat suggests for tif.
        oDocument.ImageDocumentParts.Add(New BackendDocumentPart(image, "tif", "tiff"))
        Return oDocument
    End Function

    <Fact>
    Public Sub LogOnChecksThePasswordAndListsTheDocbases()
        ' Connect ran in the constructor, so these lines check its results rather than calling it
        ' again.
        Assert.True(m_oConnector.IsConnected)
        Assert.Equal({"DEMO"}, Connector.GetDocBaseList(SITE))
        Assert.Equal("1234", m_oConnector.DocBaseID)
        Assert.Equal(SITE, m_oConnector.SiteUrl)
        ' A separate connector takes the bad password, so m_oConnector stays connected.
        ' Record.Exception captures the failure instead of letting it fail the test.
        Dim ex As Exception = Record.Exception(Sub() Call New Connector().Connect("alice", "wrong", "DEMO", New Uri(SITE), False))
        ' IsType needs exactly FaultException, not a derived type.
        Assert.IsType(Of System.ServiceModel.FaultException)(ex)
        Assert.Contains("DM_SESSION_E_AUTH_FAIL", ex.Message)
    End Sub

    <Fact>
    Public Sub BrowsesTheRepositoryForTheSetup()
        Assert.Equal({"Invoices", "System"}, m_oConnector.GetCabinets().Select(Function(c) c.Value))
        Assert.Equal({"Exceptions"}, m_oConnector.GetFolders("Invoices", "0c0004d200000001").Select(Function(f) f.Value))
        ' Both type lists are sorted before comparing, so only their members are checked, not the
        ' order the connector returns them in.
        Assert.Equal({"dm_document", "gx_invoice"}, m_oConnector.GetAllDocumentObjects().Select(Function(t) t.Value).OrderBy(Function(n) n))
        Assert.Equal({"dm_folder", "gx_vendor_folder"}, m_oConnector.GetAllFolderObjects().Select(Function(t) t.Value).OrderBy(Function(n) n))
        Assert.Equal({"gx_invoice"}, m_oConnector.GetAllSubObjects("dm_document").Select(Function(t) t.Value))
        ' Documents do carry object_name and r_version_label, yet neither may be listed among this
        ' type's attributes; invoice_number must be.
        Dim attributes As List(Of String) = m_oConnector.GetAllObjectAttributes("gx_invoice")
        Assert.Contains("invoice_number", attributes)
        Assert.DoesNotContain("r_version_label", attributes)
        Assert.DoesNotContain("object_name", attributes)
        Assert.Equal({"dm_acl_superusers", "gx_invoice_acl"}, m_oConnector.GetPermissionSets())
        Dim lifecycles = m_oConnector.GetLifecycles("gx_invoice")
        Assert.Equal({"Invoice Lifecycle"}, lifecycles.Select(Function(l) l.Value))
        ' The first lifecycle's Key serves for both queries. Its states come back in order Draft,
        ' Review, Approved, which the promotion test below relies on.
        Assert.Equal({"Draft", "Review", "Approved"}, m_oConnector.GetLifecycleState(lifecycles(0).Key))
        Assert.Equal({"Invoice Aliases"}, m_oConnector.GetLifecycleAliasSet(lifecycles(0).Key))
        Assert.Equal({"dmSendToDistributionList", "Invoice Approval"}, m_oConnector.GetAllWorkflows("Workflow", "0b0004d200000002").Select(Function(w) w.Value))
        Assert.Equal({"dmadmin", "Alice Adams", "Bob Baker"}, m_oConnector.GetAllUsers())
        ' nType is filled through the ByRef argument as well as the Boolean result, and is checked
        ' after each call.
        Dim nType As Integer
        Assert.False(m_oConnector.IsRepeatAttribute("amount", "gx_invoice", nType))
        Assert.Equal(5, nType)
        Assert.True(m_oConnector.IsRepeatAttribute("keywords", "gx_invoice", nType))
        Assert.Equal("tiff", m_oConnector.GetDefaultSuggestedFileFormat("tif"))
        ' An unknown extension yields an empty string, not Nothing or an exception.
        Assert.Equal("", m_oConnector.GetDefaultSuggestedFileFormat("xyz"))
    End Sub

    <Fact>
    Public Sub CreatesFindsAndVersionsADocumentWithItsContent()
        ' The id returned by CreateFolder must be the one FindFolder returns by parent path and
        ' name, and GetPath must rebuild its full path from it.
        Dim strFolder As String = m_oConnector.CreateFolder(New List(Of IBackendField) From {New BackendField("object_name", "Acme", IBackendField.TypeEnum.String, ",")}, "/Invoices", "Acme", "gx_vendor_folder")
        Assert.Equal(strFolder, m_oConnector.FindFolder("/Invoices", "Acme"))
        Assert.Equal("/Invoices/Acme", m_oConnector.GetPath(strFolder))

        Dim oDocument As IBackendDocument = NewDocument("INV-1", Image("1.tif", "page one"))
        ' The returned id is matched against the id attribute of an object element in the saved
        ' repository.
        Dim strDoc As String = m_oConnector.CreateDocument(oDocument, "gx_invoice", strFolder, "gx_invoice_acl", 0, "", 1, False)
        Assert.Equal(BackendDocumentStatus.Completed, oDocument.MainDocumentCheckPoint.Status)
        Dim oStored As XElement = Repository().Elements("object").Single(Function(o) CStr(o.@id) = strDoc)
        Assert.Equal("INV-1", oStored.<invoice_number>.Value)
        Assert.Equal("12.5", oStored.<amount>.Value)
        Assert.Equal("1", oStored.<a_full_text>.Value)
        Assert.Equal("dmadmin", oStored.<acl_domain>.Value)
        ' The file's content is stored, not the path that the binary content names.
        Assert.Equal("page one", File.ReadAllText(Path.Combine(m_strStore, "DEMO", "content", oStored.<content>.@file)))

        ' The condition string keeps its leading space. Both the folder search and the cabinet
        ' search must find the new document under the new folder.
        Assert.Equal(strDoc, m_oConnector.FindDocumentInFolder("gx_invoice", "/Invoices/Acme", " invoice_number='INV-1'"))
        Assert.Equal(strDoc, m_oConnector.SearchDocumentInCabinet("gx_invoice", "/Invoices/Acme", " invoice_number='INV-1'"))
        ' Searching the parent /Invoices finds nothing, so FindDocumentInFolder does not look into
        ' subfolders.
        Assert.Equal("", m_oConnector.FindDocumentInFolder("gx_invoice", "/Invoices", " invoice_number='INV-1'"))

        ' A new major version with the new content becomes CURRENT.
        Dim strId As String = strDoc
        m_oConnector.CheckoutObject(strId, True)
        ' Check-in returns a different id, for the new version, while strDoc keeps the first
        ' version's id.
        Dim strNew As String = m_oConnector.CheckinObject(strId, "MAJOR", "", 1, False, "", strFolder)
        Assert.NotEqual(strDoc, strNew)
        ' The new content is attached to the checked-in version through UpdateDocument, not
        ' through the check-in.
        Assert.True(m_oConnector.UpdateDocument(NewDocument("INV-1", Image("2.tif", "page two")), strNew, "gx_invoice", "gx_invoice_acl", 0, "", 0))
        ' Every version carries i_chronicle_id equal to the first version's id, so this picks up
        ' both versions.
        Dim oVersions = Repository().Elements("object").Where(Function(o) o.<i_chronicle_id>.Value = strDoc).ToList()
        ' Each version's labels are joined with commas and the results sorted, giving "1.0" for
        ' the old version and "2.0,CURRENT" for the new one.
        Assert.Equal({"1.0", "2.0,CURRENT"}, oVersions.Select(Function(o) String.Join(",", o.<r_version_label>.Select(Function(l) l.Value))).OrderBy(Function(s) s))
        ' After versioning, the same query returns only the CURRENT version's id.
        Assert.Equal(strNew, m_oConnector.FindDocumentInFolder("gx_invoice", "/Invoices/Acme", " invoice_number='INV-1'"))
        Dim oCurrent As XElement = oVersions.Single(Function(o) CStr(o.@id) = strNew)
        Assert.Equal("page two", File.ReadAllText(Path.Combine(m_strStore, "DEMO", "content", oCurrent.<content>.@file)))
    End Sub

    <Fact>
    Public Sub UpdateReplacesTheValuesOfARepeatingAttribute()
        Dim oDocument As BackendDocument = NewDocument("INV-4", Image("4.tif", "four"))
        ' keywords holds two values before the update.
        oDocument.MetaData.Add(New BackendField("keywords", New String() {"old", "older"}, IBackendField.TypeEnum.ArrayOfStrings, ","))
        Dim strDoc As String = m_oConnector.CreateDocument(oDocument, "gx_invoice", "0c0004d200000001", "", 0, "", 0, False)
        Dim oUpdate As BackendDocument = NewDocument("INV-4", Image("5.tif", "five"))
        oUpdate.MetaData.Add(New BackendField("keywords", New String() {"new"}, IBackendField.TypeEnum.ArrayOfStrings, ","))
        Assert.True(m_oConnector.UpdateDocument(oUpdate, strDoc, "gx_invoice", "", 0, "", 0))
        ' Update replaces the values: of {"old", "older"} nothing is left, only "new".
        Assert.Equal({"new"}, Repository().Elements("object").Single(Function(o) CStr(o.@id) = strDoc).<keywords>.Select(Function(k) k.Value))
    End Sub

    <Fact>
    Public Sub FilesADocumentIntoAVirtualDocument()
        Dim strParent As String = m_oConnector.CreateDocument(NewDocument("Batch 7", Image("v.tif", "cover")), "gx_invoice", "0c0004d200000001", "", 1, "", 0, False)
        ' Both sides prefix "V" to the keys, so the parent created with its 1 argument must be the
        ' only virtual document listed for the folder.
        Assert.Equal({"V" & strParent}, m_oConnector.GetVirtualDocs("0c0004d200000001").Select(Function(v) "V" & v.Key))
        ' GetVirtualDocKey takes the "V"-prefixed form and gives back the bare parent id.
        Dim strKey As String = m_oConnector.GetVirtualDocKey("V" & strParent)
        Assert.Equal(strParent, strKey)

        Dim strChild As String = m_oConnector.CreateVirtualDocument(NewDocument("INV-3", Image("c.tif", "child")), "gx_invoice", strKey, "", 0, "", 0, False)
        ' The child is found under its parent, while INV-9 gives an empty string rather than an
        ' error.
        Assert.Equal(strChild, m_oConnector.FindDocumentInParentVirtualDocument("gx_invoice", strKey, "INV-3", " invoice_number='INV-3'"))
        Assert.Equal("", m_oConnector.FindDocumentInParentVirtualDocument("gx_invoice", strKey, "INV-9", " invoice_number='INV-9'"))
        ' A new version of the parent keeps its children.
        Dim strNewParent As String = m_oConnector.UpdateVDocInformation(strKey)
        Assert.NotEqual(strKey, strNewParent)
        ' The old key in "V" form now resolves to the new parent, and the child is still found
        ' under it.
        Assert.Equal(strNewParent, m_oConnector.GetVirtualDocKey("V" & strKey))
        Assert.Equal(strChild, m_oConnector.FindDocumentInParentVirtualDocument("gx_invoice", strNewParent, "INV-3", " invoice_number='INV-3'"))
    End Sub

    <Fact>
    Public Sub StartsLifecycleAndWorkflowsAndRollsBackTheFoldersItMade()
        Dim strA As String = m_oConnector.CreateFolder(New List(Of IBackendField) From {New BackendField("object_name", "2026", IBackendField.TypeEnum.String, ",")}, "/Invoices", "2026", "dm_folder")
        Dim strB As String = m_oConnector.CreateFolder(New List(Of IBackendField) From {New BackendField("object_name", "May", IBackendField.TypeEnum.String, ",")}, "/Invoices/2026", "May", "dm_folder")
        Dim strDoc As String = m_oConnector.CreateDocument(NewDocument("INV-2", Image("3.tif", "x")), "gx_invoice", "0c0004d200000001", "", 0, "", 0, False)

        ' The document enters the lifecycle in Draft, which is state 0. PromoteDocument then moves
        ' it one state on, to Review, so r_current_state reads "1".
        m_oConnector.SendToLifecycle(strDoc, "460004d200000001", "Draft", "Invoice Aliases")
        m_oConnector.PromoteDocument(strDoc)
        m_oConnector.SendToWorkflow("Invoice Approval", strDoc)
        m_oConnector.SendToDistributionList(strDoc, New List(Of String) From {"Bob Baker"}, "Please check")
        Dim oRepo As XElement = Repository()
        Dim oDoc As XElement = oRepo.Elements("object").Single(Function(o) CStr(o.@id) = strDoc)
        Assert.Equal("460004d200000001", oDoc.<r_policy_id>.Value)
        Assert.Equal("1", oDoc.<r_current_state>.Value)
        ' The workflow objects appear in the order they were started: the named workflow first,
        ' then the distribution list's.
        Assert.Equal({"Invoice Approval", "dmSendToDistributionList"}, oRepo.Elements("object").Where(Function(o) o.@type = "dm_workflow").Select(Function(w) w.<object_name>.Value))
        ' The newest dmi_package holds the note given to SendToDistributionList as its only
        ' r_note_text.
        Assert.Equal({"Please check"}, oRepo.Elements("object").Where(Function(o) o.@type = "dmi_package").Last().<r_note_text>.Select(Function(n) n.Value))
        ' "Archived" is not one of the lifecycle's three states, so the call throws
        ' StartLifecycleFailureException.
        Assert.IsType(Of StartLifecycleFailureException)(Record.Exception(Sub() m_oConnector.SendToLifecycle(strDoc, "460004d200000001", "Archived", "")))

        ' A failed release removes the folders it made for the document, from the last one up.
        m_oConnector.DestroyFolder(strB)
        Assert.Equal("", m_oConnector.FindFolder("/Invoices/2026", "May"))
        Assert.Equal("", m_oConnector.FindFolder("/Invoices", "2026"))
    End Sub

End Class
