Imports System.IO
Imports System.ServiceModel
Imports System.Xml.Linq
Imports Galtarix.FileNet.Export
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

''' <summary>
''' The FileNet release and setup scripts as the Release and Administration modules call them, over
''' the example batch class and the content engine stand-in on loopback.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    Private Const Url As String = "http://127.0.0.1:18772/wsi/FNCEWS40MTOM/"
    ''' <summary>
    ''' Every ReleaseSetupData here is built with this name, so they all address the same release
    ''' setup.
    ''' </summary>
    Private Const ScriptName As String = "Galtarix.FileNet.Export.Setup.8"
    Private ReadOnly m_strFolder As String = Path.Combine(Path.GetTempPath(), "filenet058-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_oHost As ServiceHost

    Public Sub New()
        For Each strFile As String In Directory.GetFiles("example", "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.Combine(m_strFolder, Path.GetDirectoryName(strFile)))
            File.Copy(strFile, Path.Combine(m_strFolder, strFile))
        Next
        Directory.CreateDirectory(Path.Combine(m_strFolder, "store"))
        ' The initial state comes from ContentEngine.xml in the output folder, not from the
        ' example tree.
        File.Copy("ContentEngine.xml", StatePath)
        Dim oFile As XDocument = XDocument.Load(BatchClassPath)
        Dim oSetup As XElement = oFile.Descendants("ReleaseSetup").Single()
        oSetup.SetAttributeValue("ImageFilePath", WorkPath)
        oSetup.Elements("CustomProperty").Single(Function(p) p.@Name = "Site_URL").SetAttributeValue("Value", Url)
        oFile.Save(BatchClassPath)
        ' The work folder starts empty, and the tests assert that a release leaves it empty again.
        Directory.CreateDirectory(WorkPath)
        m_oHost = FNCEWS40.Program.Start(Path.Combine(m_strFolder, "store"), Url)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oHost.Close()
        Directory.Delete(m_strFolder, True)
    End Sub

    Private ReadOnly Property BatchClassPath As String
        Get
            Return Path.Combine(m_strFolder, "example", "Invoices.xml")
        End Get
    End Property

    Private ReadOnly Property StatePath As String
        Get
            Return Path.Combine(m_strFolder, "store", "ContentEngine.xml")
        End Get
    End Property

    Private ReadOnly Property WorkPath As String
        Get
            Return Path.Combine(m_strFolder, "work")
        End Get
    End Property

    ' The login setup saves: a bad password is refused, the good one is kept encrypted.
    Private Sub SaveLogin(ByVal ParamArray settings As String())
        ' A fresh BatchClassFile makes the login setup start from what is on disk.
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", ScriptName)
        Dim oAdapter As New ReleaseSetupDataAdapter(oSetup)
        Dim oLogin As New Login(oAdapter)
        oLogin.LoadLoginInformation()
        ' Each call first checks that a wrong password is refused with exactly this message, then
        ' connects with the right one.
        Dim ex = Assert.ThrowsAny(Of TAPLibException)(Sub() oLogin.Connect(Url, "ceadmin", "wrong"))
        Assert.Equal("The user name or password is not valid.", ex.Message)
        oLogin.Connect(Url, "ceadmin", "ce-secret")
        oLogin.SaveLoginInformation()
        ' The settings come in name/value pairs; for example, ("DUPLICATE_DOC_OPTION", "False",
        ' "DUPLICATE_FAILURE_DOC_OPTION", "True") writes two properties. An odd count indexes past
        ' the end.
        For i As Integer = 0 To settings.Length - 1 Step 2
            CustomPropsUtil.WriteCustomProperty(oAdapter.CustomProperties, settings(i), settings(i + 1))
        Next
        ' Apply comes last, so the login and the written properties reach the release that
        ' follows.
        oSetup.Apply()
    End Sub

    ''' <summary>Releases every document of the batch the way the Release module does.</summary>
    Private Function ReleaseBatch(ByVal oFile As BatchClassFile) As KfxReturnValue()
        ' The caller passes in the BatchClassFile so that it can inspect Messages afterwards; this
        ' helper does not assert on them.
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", ScriptName)
        Dim oBatch As XElement = oFile.Root.Element("Batch")
        Dim oData As ReleaseData = Nothing
        Dim oScript As New KfxReleaseScript()
        Dim results As New List(Of KfxReturnValue)
        For Each oDocument As XElement In oBatch.Elements("Document")
            ' The first document opens the script once, and later ones reuse the same ReleaseData
            ' through SetDocument.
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
        Return results.ToArray()
    End Function

    Private Function Documents() As String()
        ' Each Containment's Tail is resolved to a folder name and its Head to the document's
        ' Value elements, giving, for example, "Acme|INV-1001|DocumentTitle=INV-1001,...". Single
        ' throws if an Id is missing or repeated.
        Dim oStore As XElement = XDocument.Load(StatePath).Root.Element("ObjectStore")
        Return oStore.Elements("Containment").Select(Function(c) String.Join("|",
            oStore.Elements("Folder").Single(Function(f) f.@Id = c.@Tail).@FolderName, c.@Name,
            String.Join(",", oStore.Elements("Document").Single(Function(d) d.@Id = c.@Head).Elements("Value").Select(Function(v) v.@Name & "=" & v.Value)))).ToArray()
    End Function

    <Fact>
    Public Sub ReleaseFilesEachDocumentInItsVendorFolderAndHandlesDuplicatesAsSet()
        ' With no settings, the first release runs with the default duplicate options.
        SaveLogin()
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch(New BatchClassFile(BatchClassPath)))
        Dim expected As String() = {"Acme|INV-1001|DocumentTitle=INV-1001,InvoiceNumber=INV-1001,Amount=1250.5,Vendor=Acme",
                                    "Globex|INV-1002|DocumentTitle=INV-1002,InvoiceNumber=INV-1002,Amount=99,Vendor=Globex"}
        Assert.Equal(expected, Documents())
        Dim oStore As XElement = XDocument.Load(StatePath).Root.Element("ObjectStore")
        Assert.Equal("Springfield", oStore.Elements("Folder").Single(Function(f) f.@FolderName = "Acme").Value)
        ' The stored content matches the first batch image byte for byte.
        Assert.Equal(File.ReadAllBytes(Path.Combine(m_strFolder, "example", "Batch", "1.tif")),
                     File.ReadAllBytes(oStore.Elements("Document").First().Element("Content").@File))
        ' The release leaves nothing behind in the work folder.
        Assert.Empty(Directory.GetFileSystemEntries(WorkPath))

        ' Fail: each document is refused and nothing is added.
        SaveLogin("DUPLICATE_DOC_OPTION", "False", "DUPLICATE_FAILURE_DOC_OPTION", "True")
        Dim oFile As New BatchClassFile(BatchClassPath)
        ' Both documents fail, and the store is unchanged from the first release.
        Assert.Equal({KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseBatch(oFile))
        Assert.Contains(oFile.Messages, Function(m) m.Contains("The document 'INV-1001' already exists."))
        Assert.Equal(expected, Documents())

        ' Replace: the documents are released anew in place of the old ones.
        SaveLogin("DUPLICATE_FAILURE_DOC_OPTION", "False", "REP_DUPLICATE_DOC_OPTION", "True")
        ' The old Ids are kept to show that replacing creates new documents rather than editing
        ' the old ones.
        Dim oldIds = XDocument.Load(StatePath).Descendants("Document").Select(Function(d) d.@Id).ToList()
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch(New BatchClassFile(BatchClassPath)))
        Assert.Equal(expected, Documents())
        Assert.Empty(XDocument.Load(StatePath).Descendants("Document").Select(Function(d) d.@Id).Intersect(oldIds))

        ' As a version (the default): filed beside the one there under a unique name.
        SaveLogin("REP_DUPLICATE_DOC_OPTION", "False", "DUPLICATE_DOC_OPTION", "True")
        ' The return values are not checked here, only the names that result.
        ReleaseBatch(New BatchClassFile(BatchClassPath))
        ' Names follow containment order: the originals first, then the "(2)" copies.
        Assert.Equal({"INV-1001", "INV-1002", "INV-1001(2)", "INV-1002(2)"}, Documents().Select(Function(d) d.Split("|"c)(1)))
    End Sub

    <Fact>
    Public Sub ReleaseReportsAMissingRequiredValueAndKeepsNothing()
        SaveLogin()
        Dim oXml As XDocument = XDocument.Load(BatchClassPath)
        ' Removing the link to InvoiceNumber leaves that required property unset for every
        ' document.
        oXml.Descendants("Link").First(Function(l) l.@Destination.Contains("<SymbolicName>InvoiceNumber<")).Remove()
        oXml.Save(BatchClassPath)
        Dim oFile As New BatchClassFile(BatchClassPath)
        Assert.Equal({KfxReturnValue.KFX_REL_ERROR, KfxReturnValue.KFX_REL_ERROR}, ReleaseBatch(oFile))
        Assert.Contains(oFile.Messages, Function(m) m.Contains("A required document property has no value."))
        ' After the failure no Document is stored and the work folder is empty.
        Assert.Empty(XDocument.Load(StatePath).Descendants("Document"))
        Assert.Empty(Directory.GetFileSystemEntries(WorkPath))
    End Sub

    <Fact>
    Public Sub FieldRenameAndDeleteEventsFollowTheLinks()
        Dim oSetup As New ReleaseSetupData(New BatchClassFile(BatchClassPath), "Invoice", ScriptName)
        Dim oScript As New KfxReleaseSetupScript()
        oScript.SetupData = oSetup
        ' The rename updates the two links whose source was {@Vendor}.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_RENAME, "Vendor", "Supplier"))
        Assert.Equal(2, oSetup.Links.Cast(Of ILink)().Count(Function(l) l.Source = "{@Supplier}"))

        ' The document link goes; the folder name link stays, emptied.
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_DELETE, "Supplier", ""))
        Assert.DoesNotContain(oSetup.Links.Cast(Of ILink)(), Function(l) l.Destination.Contains("<SymbolicName>Vendor<"))
        ' The FolderName link survives the delete with an empty source.
        Assert.Equal("", oSetup.Links.Cast(Of ILink)().Single(Function(l) l.Destination.Contains("<SymbolicName>FolderName<")).Source)
        oScript.CloseScript()
    End Sub

    <Fact>
    Public Sub UpgradeFromV81RenamesTheOldSettings()
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", ScriptName)
        ' Clearing the setup and adding the old names builds a setup in the earlier form; Data2
        ' "8.1" is the version being upgraded from.
        oSetup.CustomProperties.RemoveAll()
        oSetup.Links.RemoveAll()
        ' The asserts below check the renames: OBJECT_STORE becomes Object_Store, USE_PEGADOCID
        ' becomes CP_USE_PEGADOCID, Fail becomes DUPLICATE_FAILURE_DOC_OPTION True, and
        ' FOLDER_LEVELS stays as it is.
        For Each p In {({"OBJECT_STORE", "Finance"}), ({"USE_PEGADOCID", "True"}), ({"DUPLICATE_DOC_OPTION", "Fail"}), ({"FOLDER_LEVELS", "-1"})}
            oSetup.CustomProperties.Add(p(0), p(1))
        Next
        oSetup.Links.Add("{@Vendor}", KfxLinkSourceType.KFX_REL_INDEXFIELD, "DA::Vendor")
        ' The user name is set in plain text; after the upgrade it reads back encrypted.
        oSetup.UserName = "ceadmin"
        Dim oScript As New KfxReleaseSetupScript()
        oScript.SetupData = oSetup
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.ActionEvent(KfxActionValue.KFX_REL_UPGRADE, "", "8.1"))

        ' Reloading from disk shows that the upgrade saved the batch class.
        Dim oReloaded As New ReleaseSetupDataAdapter(New ReleaseSetupData(New BatchClassFile(BatchClassPath), "Invoice", ScriptName))
        Dim props As CustomPropertiesAdapter = oReloaded.CustomProperties
        Assert.Equal("Finance", CustomPropsUtil.ReadCustomProperty(props, "Object_Store"))
        Assert.Equal("True", CustomPropsUtil.ReadCustomProperty(props, "CP_USE_PEGADOCID"))
        Assert.Equal("True", CustomPropsUtil.ReadCustomProperty(props, "DUPLICATE_FAILURE_DOC_OPTION"))
        Assert.Equal("-1", CustomPropsUtil.ReadCustomProperty(props, "FOLDER_LEVELS"))
        Assert.Equal("ceadmin", New Galtarix.TAPCommon.TAPEncryption.AscentDataCrypto(oReloaded).Decrypt(oReloaded.UserName))
        ' The DA::Vendor destination is rewritten as a DocumentDestination XML string.
        Assert.StartsWith("<DocumentDestination>", oReloaded.Links.Cast(Of ILink)().Single().Destination)
    End Sub
End Class
