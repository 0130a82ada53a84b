Imports System.Diagnostics
Imports System.IO
Imports Galtarix.ACIClient
Imports Galtarix.ACIS.Remote
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Microsoft.Win32
Imports Xunit
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports CaptureModule = Galtarix.Capture.CaptureModule.InteropServices

' One synchronization pass of a remote site as the synchronization agent starts it (examples/ACISync): the
' remote site's suite database and session, the web-transfer controller for its central site and
' clsACIBatches.SendBatches. The central site is ACISWebService.exe on loopback, run with its own registry
' and server folder. The tests set ServerPath, LocalPath (HKCU) and ExePath (HKLM) and put them back.
Public Class SynchronizationTests
    Implements IDisposable

    Private ReadOnly m_strRoot As String = Path.Combine(Path.GetTempPath(), "aciclient-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strRemote As String = Path.Combine(m_strRoot, "Remote")
    Private ReadOnly m_strCentral As String = Path.Combine(Path.Combine(m_strRoot, "Central"), "Server")
    Private ReadOnly m_strUrl As String = "http://127.0.0.1:" & New Random().Next(20000, 30000) & "/ACIS/"
    Private ReadOnly m_oPrevious As New List(Of Object())
    Private ReadOnly m_oRemote As KdoDatabase
    Private m_oCentralSite As Process
    Private m_oCentralSiteLog As Threading.Thread

    Public Sub New()
        SetSetting("ExePath", AppDomain.CurrentDomain.BaseDirectory, False)
        SetSetting("LocalPath", Path.Combine(m_strRoot, "Local"), True)
        SetSetting("ServerPath", m_strRemote, True)
        Directory.CreateDirectory(Path.Combine(Path.Combine(m_strRoot, "Local"), "Logs"))
        For Each strServer As String In {m_strRemote, m_strCentral}
            Directory.CreateDirectory(Path.Combine(strServer, "Logs"))
            Directory.CreateDirectory(Path.Combine(strServer, "Config"))
            ' A failed upload is retried for one second (the client reads this once a process).
            File.WriteAllText(Path.Combine(strServer, "Config", "ACConfig.xml"), "<ACConfig><ACIServer><BatchUploadTimeout TimeoutSeconds=""1""/></ACIServer></ACConfig>")
            ' Where a change of the user profiles exports the catalog.
            Directory.CreateDirectory(Path.Combine(strServer, "BatchDb", "Catalog"))
        Next
        m_oRemote = New KdoDatabaseClass()
        m_oRemote.Create()
    End Sub

    Private Shared Function Key(ByVal bUser As Boolean) As RegistryKey
        Return If(bUser, Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Galtarix Image Products\Ascent Capture"),
                  Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Galtarix Image Products\Ascent Capture\3.0"))
    End Function

    Private Sub SetSetting(ByVal strName As String, ByVal strValue As String, ByVal bUser As Boolean)
        Using oKey As RegistryKey = Key(bUser)
            m_oPrevious.Add(New Object() {strName, oKey.GetValue(strName), bUser})
        End Using
        AscentInfo.SetRegistrySetting(strName, strValue, bUser)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_oCentralSite IsNot Nothing Then
            m_oCentralSite.Kill()
            m_oCentralSite.WaitForExit()
            m_oCentralSiteLog.Join()
        End If
        m_oRemote.Close()
        m_oPrevious.Reverse()
        For Each oSetting As Object() In m_oPrevious
            AscentInfo.SetRegistrySetting(CStr(oSetting(0)), If(oSetting(1), ""), CBool(oSetting(2)))
            If oSetting(1) Is Nothing Then
                Using oKey As RegistryKey = Key(CBool(oSetting(2)))
                    oKey.DeleteValue(CStr(oSetting(0)), False)
                End Using
            End If
        Next
        If Environment.GetEnvironmentVariable("KEEP") Is Nothing Then Directory.Delete(m_strRoot, True)
    End Sub

    Private Shared Sub Insert(ByVal oDatabase As KdoDatabase, ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Dim oRecordset As KdoRecordset = oDatabase.OpenTable(strTable)
        oRecordset.AddNew()
        For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
            oRecordset.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
        Next
        oRecordset.Update()
        oRecordset.Close()
    End Sub

    ''' <summary>Batch class Invoices ({BC1}), published at both sites: Scan, the transfer to the central site, Validation.</summary>
    Private Shared Sub AddBatchClass(ByVal oDatabase As KdoDatabase, ByVal strImages As String, Optional ByVal strSiteGUID As String = "{R}")
        Insert(oDatabase, "BatchDef", "BatchDefID", 1, "PublishedBatchDefID", 1, "Name", "Invoices", "BatchDefGUID", "{BC1}", "SiteGUID", strSiteGUID, "ImageDir", strImages)
        Insert(oDatabase, "BatchDefID", "BatchDefID", 1, "Name", "Invoices", "Published", True, "PublishedBatchDefID", 1, "BatchDefGUID", "{BC1}")
        Insert(oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 1, "ProcessID", 1, "Name", "Scan", "UniqueID", "Scan")
        Insert(oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 2, "ProcessID", 15000, "Name", "Transfer", "UniqueID", "ACIS")
        Insert(oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 3, "ProcessID", 4, "Name", "Validation", "UniqueID", "Index")
    End Sub

    ''' <summary>
    ''' The remote site's batch 1 ({B1}) waiting for the transfer, bound for Validation at the central site: two
    ''' documents with an invoice number and a page image each.
    ''' </summary>
    Private Sub AddWaitingBatch()
        m_oRemote.Execute("UPDATE SiteInfo SET SiteName = 'Remote', SiteGUID = '{R}'", False)
        AddBatchClass(m_oRemote, Path.Combine(m_strRemote, "Images"))
        AddBatch(m_oRemote, m_strRemote, "{B1}", "Monday", "Remote", "{R}", "")
    End Sub

    ''' <summary>A site's batch 1 in its transfer queue, bound for Validation at the next site: two documents with an invoice number and a page image each.</summary>
    Private Shared Sub AddBatch(ByVal oDatabase As KdoDatabase, ByVal strServer As String, ByVal strBatchGUID As String, ByVal strName As String,
                                ByVal strSiteName As String, ByVal strSiteGUID As String, ByVal strNextSiteGUID As String)
        Insert(oDatabase, "BatchCatalog", "ExternalBatchID", 1, "BatchName", strName, "ClassName", "Invoices", "BatchDefID", 1, "ProcessID", 15000,
               "State", 2, "Priority", 5, "BatchGUID", strBatchGUID, "ActualDocs", 2, "ActualPages", 2, "CreationDate", New Date(2026, 12, 14, 9, 0, 0), "NextSiteGUID", strNextSiteGUID)
        Insert(oDatabase, "Batch", "BatchID", 1, "Name", strName, "ExternalBatchID", 1, "PublishedBatchDefID", 1, "BatchDefID", 1, "BatchGUID", strBatchGUID,
               "CreationSiteGUID", strSiteGUID, "CreationSiteName", strSiteName, "ImageDir", Path.Combine(strServer, "Images"), "CreateDateTime", New Date(2026, 12, 14, 9, 0, 0),
               "NextSiteProcessID", 4, "NextSiteState", 2)
        Dim strImages As String = Path.Combine(Path.Combine(strServer, "Images"), "00000001")
        Directory.CreateDirectory(strImages)
        For nDoc As Integer = 1 To 2
            Insert(oDatabase, "BatchDocument", "DocID", nDoc, "BatchID", 1, "OrderNumber", nDoc)
            Insert(oDatabase, "BatchPage", "ImageID", nDoc, "BatchID", 1, "DocID", nDoc, "OrderNumber", 1, "ImageFile", "Invoice_000" & nDoc & ".tif")
            Insert(oDatabase, "BatchField", "BatchID", 1, "DocID", nDoc, "Name", "Invoice Number", "Value", "471" & nDoc)
            File.WriteAllText(Path.Combine(strImages, "Invoice_000" & nDoc & ".tif"), "page " & nDoc)
        Next
    End Sub

    ''' <summary>The central site's suite database with user jdoe and (unless bBatchClass is off) the batch class, and its web service on loopback.</summary>
    Private Sub StartCentralSite(Optional ByVal bRoutedBatch As Boolean = False, Optional ByVal bBatchClass As Boolean = True)
        AscentInfo.SetRegistrySetting("ServerPath", m_strCentral, True)
        Dim oCentral As KdoDatabase = New KdoDatabaseClass()
        oCentral.Create()
        oCentral.Execute("UPDATE SiteInfo SET SiteName = 'Central', SiteGUID = '{C}'", False)
        oCentral.Execute("INSERT INTO Profiles (ProfilePrimaryKey, IsGroup, UserID, Name, Description, UserPwd, ReadOnly, Linked, DomainID, SID, TimeOut, Temp) VALUES (3, false, 'jdoe', 'John Doe', 'Operator', '', false, false, 0, '', 15, false)", False)
        If bBatchClass Then AddBatchClass(oCentral, Path.Combine(m_strCentral, "Images"), If(bRoutedBatch, "{C}", "{R}"))
        ' The class's published copy of the Validation process.
        Insert(oCentral, "Processes", "ProcessID", 20, "Name", "Validation", "UniqueID", "Index", "PublishedBatchDefID", 1, "OriginalProcessID", 4)
        ' With bRoutedBatch its batch 1 ({B2}) waits in the transfer queue, routed to the remote site {R}.
        If bRoutedBatch Then AddBatch(oCentral, m_strCentral, "{B2}", "Tuesday", "Central", "{C}", "{R}")
        oCentral.Close()
        AscentInfo.SetRegistrySetting("ServerPath", m_strRemote, True)

        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ACISWebService.exe") & """ " & m_strUrl & " """ & m_strCentral & """")
        oStart.UseShellExecute = False
        oStart.RedirectStandardOutput = True
        ' Its own registry: HKLM under MONO_REGISTRY_PATH, HKCU under HOME.
        oStart.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(m_strRoot, "CentralRegistry")
        oStart.EnvironmentVariables("HOME") = Path.Combine(m_strRoot, "CentralHome")
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        m_oCentralSite = Process.Start(oStart)
        ' The service says where it listens once it does.
        Assert.Contains("listening", m_oCentralSite.StandardOutput.ReadLine())
        ' What it says later (the errors of its actions) goes to a log beside the server folders.
        Dim oSite As Process = m_oCentralSite
        Dim strLog As String = Path.Combine(m_strRoot, "CentralSite.log")
        m_oCentralSiteLog = New Threading.Thread(Sub() File.WriteAllText(strLog, oSite.StandardOutput.ReadToEnd()))
        m_oCentralSiteLog.Start()
    End Sub

    ''' <summary>What the synchronization agent does for one pass (examples/ACISync); the shared scanner profiles only when asked, since 034 reads the server folder once a process.</summary>
    Private Sub RunPass(ByVal strUrl As String, ByVal oActivity As clsACIActivityLog, Optional ByVal bSharedProfiles As Boolean = False)
        Dim oLogin As New Galtarix.AbsDB.CAbsLoginClass()
        oLogin.Login("", "")
        Dim oSite As Galtarix.AbsDB.AbsSiteInfo = oLogin.SiteInfo
        Dim oSession As Galtarix.AbsDB.AbsOpsSession = oLogin.OpenOpsSession(oSite.SiteID)
        oSession.ProcessID = Galtarix.AbsDB.AbsProcessID.eProcID_Ascent
        Dim oController As New ACINetClientController()
        oController.Add(New ACINetClient(strUrl, "ST1") With {.RemoteSiteName = oSite.SiteName, .RemoteSiteGUID = oSite.SiteGUID, .RemoteSiteID = oSite.SiteID})
        Call New clsACIBatches().SendBatches(oSession, m_oRemote, oActivity, oController, New Microsoft.VisualBasic.Collection(), False)
        Call New GetBatches().GetBatches(oSession, m_oRemote, oActivity, oController)
        If Not bSharedProfiles Then Return
        Using oProfiles As New ACISharedProfiles()
            oProfiles.SetServerSharedProfileXML(oController.PrimaryAciNetClient.GetSharedProfileXML())
            If oProfiles.GetSharedProfiles(Path.Combine(m_strRoot, "Local"), oActivity, oController.PrimaryAciNetClient) Then
                oProfiles.UpdateTransferredProfiles(Path.Combine(m_strRoot, "Local"), oActivity)
            End If
            oProfiles.SendIfNeeded(oActivity, oController.PrimaryAciNetClient)
        End Using
    End Sub

    ''' <summary>Works on the central site's suite database, opened through this process's HKCU server folder, then points that back at this site.</summary>
    Private Sub AtCentralSite(ByVal oWork As Action(Of KdoDatabase))
        AscentInfo.SetRegistrySetting("ServerPath", m_strCentral, True)
        Dim oCentral As KdoDatabase = New KdoDatabaseClass()
        oCentral.Open()
        Try
            oWork(oCentral)
        Finally
            oCentral.Close()
            AscentInfo.SetRegistrySetting("ServerPath", m_strRemote, True)
        End Try
    End Sub

    <Fact>
    Public Sub SendBatches_UploadsAWaitingBatchThatTheCentralSiteInserts()
        AddWaitingBatch()
        StartCentralSite()
        RunPass(m_strUrl, New clsACIActivityLog())

        ' Inserted at the central site under a new ID, in the queue of its next module, with its documents and images.
        AtCentralSite(Sub(oCentral)
            Dim oCatalog As KdoRecordset = oCentral.OpenRecordset("SELECT * FROM BatchCatalog WHERE BatchGUID = '{B1}'")
            Assert.False(oCatalog.EOF)
            Dim nBatchID As Integer = oCatalog.FieldValueLong("ExternalBatchID")
            Assert.Equal(4, oCatalog.FieldValueLong("ProcessID"))
            Assert.Equal(2, oCentral.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
            Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strCentral, "Images"), nBatchID.ToString("X8")), "Invoice_0002.tif")))
        End Sub)
        ' Done there, so gone here.
        Assert.True(m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 1").EOF)

        ' Finished there: the next pass is told so, has its cache record removed there and removes its transfer record here.
        AtCentralSite(Sub(oCentral) oCentral.Execute("UPDATE BatchCatalog SET ProcessID = 0, State = 64 WHERE BatchGUID = '{B1}'", False))
        RunPass(m_strUrl, New clsACIActivityLog())
        Assert.True(m_oRemote.OpenRecordset("SELECT * FROM AcisRTransfer").EOF)
        ' The activity log's lines fill no "%s".
        Assert.DoesNotContain("%s", File.ReadAllText(Directory.GetFiles(Path.Combine(m_strRemote, "Logs"), "ACIC*")(0)))
    End Sub

    <Fact>
    Public Sub GetBatches_DownloadsABatchRoutedToTheRemoteSiteAndInsertsIt()
        m_oRemote.Execute("UPDATE SiteInfo SET SiteName = 'Remote', SiteGUID = '{R}'", False)
        AddBatchClass(m_oRemote, Path.Combine(m_strRemote, "Images"))
        Insert(m_oRemote, "Processes", "ProcessID", 20, "Name", "Validation", "UniqueID", "Index", "PublishedBatchDefID", 1, "OriginalProcessID", 4)
        StartCentralSite(True)
        RunPass(m_strUrl, New clsACIActivityLog())

        ' Inserted here under a new ID, in the queue of its next module, with its documents and images.
        Dim oCatalog As KdoRecordset = m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog WHERE BatchGUID = '{B2}'")
        Assert.False(oCatalog.EOF)
        Dim nBatchID As Integer = oCatalog.FieldValueLong("ExternalBatchID")
        Assert.Equal("Tuesday", oCatalog.FieldValueString("BatchName"))
        Assert.Equal(4, oCatalog.FieldValueLong("ProcessID"))
        Assert.Equal(2, m_oRemote.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
        Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strRemote, "Images"), nBatchID.ToString("X8")), "Invoice_0002.tif")))
    End Sub

    ''' <summary>What examples/CustomModule's setup does at the site of this process's server folder: batch class Invoices (Scan, ACIS, Export) published through 041.</summary>
    Private Shared Sub PublishThroughAdminApi()
        Using oLogin As New Admin.AdminLogin()
            Dim oApp As Admin.IAdminApplication = oLogin.Login(Environment.UserName, "")
            oApp.CreateFieldType("Number Text")
            oApp.CreateDocumentClass("Invoice Document")
            Dim oDoc As Admin.DocumentClass = CType(CType(oApp.DocumentClasses, Admin.DocumentClasses)("Invoice Document"), Admin.DocumentClass)
            Dim oText As Admin.IFieldType = CType(oApp.FieldTypes, Admin.FieldTypes)("Number Text")
            oDoc.CreateIndexField("Number", oText)
            oDoc.CreateFormType("Invoice")
            oApp.CreateBatchClass("Invoices")
            Dim oClass As Admin.BatchClass = CType(CType(oApp.BatchClasses, Admin.BatchClasses)("Invoices"), Admin.BatchClass)
            Dim oDocClass As Admin.IDocumentClass = oDoc
            oClass.InsertDocumentClass(oDocClass)
            Dim oPrevious As Admin.IQueue = Nothing
            For Each strQueue As String In {"Scan", "ACIS", "Export"}
                Dim oQueue As Admin.IQueue = CType(oApp.Queues, Admin.Queues)(strQueue)
                oClass.AssignQueue(oQueue, oPrevious)
                oPrevious = oQueue
            Next
            oClass.Publish()
            Assert.True(oClass.PublishStatus)
        End Using
    End Sub

    ''' <summary>What examples/CustomModule's import does (040): a batch of Invoices, one document a page image with its number, closed to the transfer queue.</summary>
    Private Sub ImportThroughCaptureApi(ByVal strNumber As String, ParamArray aPages() As String)
        Using oLogin As New CaptureModule.ImportLogin()
            Dim oApp As CaptureModule.IApplication = oLogin.Login(Environment.UserName, "")
            Dim oClass As CaptureModule.IBatchClass = CType(oApp.BatchClasses, CaptureModule.BatchClasses)("Invoices")
            Dim oBatch As CaptureModule.IBatch = oApp.CreateBatch(oClass, "")
            Dim oLast As CaptureModule.IDocument = Nothing, oEnd As CaptureModule.IPage = Nothing
            For Each strPage As String In aPages
                Dim strFile As String = Path.Combine(m_strRoot, strPage)
                File.WriteAllText(strFile, strPage)
                Dim oDoc As CaptureModule.IDocument = oBatch.CreateDocument(oLast)
                oDoc.FormType = CType(oBatch.FormTypes, CaptureModule.FormTypes)("Invoice")
                oDoc.IndexFields("Number").Value = strNumber
                For Each oPage As CaptureModule.IPage In oBatch.ImportFile(strFile)
                    oPage.MoveToDocument(oDoc, oEnd)
                Next
            Next
            oApp.CloseBatch()
        End Using
    End Sub

    <Fact>
    Public Sub SendBatches_UploadsBatchesMadeThroughTheModuleApi_TheCentralSiteInsertsThem()
        ' The class published at each site as the custom module's setup does it, two batches imported here.
        StartCentralSite(False, False)
        AtCentralSite(Sub(oCentral) PublishThroughAdminApi())
        PublishThroughAdminApi()
        ImportThroughCaptureApi("4711", "a1.tif", "a2.tif")
        ImportThroughCaptureApi("4712", "b1.tif")
        RunPass(m_strUrl, New clsACIActivityLog())

        ' Inserted at the central site in its class, bound for Export and free for it, with their index values and images; gone here.
        AtCentralSite(Sub(oCentral)
            Dim oCatalog As KdoRecordset = oCentral.OpenRecordset("SELECT * FROM BatchCatalog ORDER BY ExternalBatchID")
            Assert.Equal(2, oCatalog.RowCount)
            Assert.Equal(7, oCatalog.FieldValueLong("ProcessID"))
            Assert.Equal("", oCatalog.FieldValueString("LockID"))
            Assert.Equal("Invoices", oCatalog.FieldValueString("ClassName"))
            Dim nBatchID As Integer = oCatalog.FieldValueLong("ExternalBatchID")
            Assert.Equal(2, oCentral.OpenRecordset("SELECT * FROM BatchField WHERE Value = '4711' AND BatchID = " & nBatchID).RowCount)
            Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strCentral, "Images"), nBatchID.ToString("X8")), "a2.tif")))
            Assert.True(oCentral.OpenRecordset("SELECT * FROM Semaphore").EOF)
        End Sub)
        ' Gone here, with their images.
        Assert.True(m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog").EOF)
        Assert.Empty(Directory.GetDirectories(Path.Combine(m_strRemote, "Images")))
    End Sub

    <Fact>
    Public Sub SendBatches_ABatchMadeAtTheCentralSiteBetweenTwoPasses_StaysWhenTheNextPassInsertsOne()
        ' The central site's web service has inserted a batch, then a batch is made there by another program.
        StartCentralSite(False, False)
        AtCentralSite(Sub(oCentral) PublishThroughAdminApi())
        PublishThroughAdminApi()
        ImportThroughCaptureApi("4711", "a1.tif")
        RunPass(m_strUrl, New clsACIActivityLog())
        AtCentralSite(Sub(oCentral) ImportThroughCaptureApi("4713", "c1.tif"))

        ' The next pass inserts the next batch beside it.
        ImportThroughCaptureApi("4712", "b1.tif")
        RunPass(m_strUrl, New clsACIActivityLog())
        AtCentralSite(Sub(oCentral)
            Assert.Equal(3, oCentral.OpenRecordset("SELECT * FROM BatchCatalog").RowCount)
            Assert.Equal(1, oCentral.OpenRecordset("SELECT * FROM BatchField WHERE Value = '4713'").RowCount)
            Assert.Equal(1, oCentral.OpenRecordset("SELECT * FROM BatchField WHERE Value = '4712'").RowCount)
        End Sub)
    End Sub

    <Fact>
    Public Sub GetBatches_OfABatchMadeThroughTheModuleApi_BringsItsClassAndInsertsIt()
        ' Published and imported at the central site only, routed to this site {R}.
        m_oRemote.Execute("UPDATE SiteInfo SET SiteName = 'Remote', SiteGUID = '{R}'", False)
        StartCentralSite(False, False)
        AtCentralSite(Sub(oCentral)
            PublishThroughAdminApi()
            ImportThroughCaptureApi("4711", "a1.tif")
            oCentral.Execute("UPDATE BatchCatalog SET NextSiteGUID = '{R}'", False)
        End Sub)
        RunPass(m_strUrl, New clsACIActivityLog())
        ' The next pass takes it no more.
        RunPass(m_strUrl, New clsACIActivityLog())

        ' Here once with its class and in it, bound for Export, free for it, with its index value; downloaded at the central site.
        Dim oCatalog As KdoRecordset = m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog")
        Assert.Equal(1, oCatalog.RowCount)
        Assert.Equal(7, oCatalog.FieldValueLong("ProcessID"))
        Assert.Equal("", oCatalog.FieldValueString("LockID"))
        Assert.Equal("Invoices", oCatalog.FieldValueString("ClassName"))
        AtCentralSite(Sub(oCentral) Assert.Equal(4, oCentral.OpenRecordset("SELECT InProgressState FROM BatchCatalog").FieldValueLong("InProgressState")))
        Assert.Equal(0, CType(New ACINetClient(m_strUrl, "ST1") With {.RemoteSiteGUID = "{R}"}.GetBatchesToDownload()("BatchesToDownload"), Galtarix.ACIS.ACISInterface.ACIProperties).Count)
        Assert.Equal(1, m_oRemote.OpenRecordset("SELECT * FROM BatchField WHERE Value = '4711' AND BatchID = " & oCatalog.FieldValueLong("ExternalBatchID")).RowCount)
        Assert.False(m_oRemote.OpenRecordset("SELECT * FROM BatchDef WHERE Name = 'Invoices'").EOF)
        ' The module API sees the class that came down: an import module makes a batch of it here.
        ImportThroughCaptureApi("4712", "b1.tif")
    End Sub

    <Fact>
    Public Sub SendBatches_AfterAFailedInsert_TheNextPassInsertsTheBatch()
        ' The central site lacks the class, which the pass sends, and its pubtypes folder is blocked (a file in its place):
        ' the class is not published there, so the insert fails and leaves no batch, semaphore or field rows.
        PublishThroughAdminApi()
        ImportThroughCaptureApi("4711", "a1.tif")
        StartCentralSite(False, False)
        File.WriteAllText(Path.Combine(m_strCentral, "pubtypes"), "")
        RunPass(m_strUrl, New clsACIActivityLog())
        AtCentralSite(Sub(oCentral)
            Assert.True(oCentral.OpenRecordset("SELECT * FROM BatchCatalog").EOF)
            Assert.True(oCentral.OpenRecordset("SELECT * FROM Semaphore").EOF)
            Assert.True(oCentral.OpenRecordset("SELECT * FROM BatchField").EOF)
        End Sub)

        ' Unblocked, the next pass publishes the class there and inserts the batch, its image in the central site's folder.
        File.Delete(Path.Combine(m_strCentral, "pubtypes"))
        RunPass(m_strUrl, New clsACIActivityLog())
        AtCentralSite(Sub(oCentral)
            Assert.Equal("Invoices", oCentral.OpenRecordset("SELECT Name FROM BatchDef WHERE PublishedBatchDefID > 0").FieldValueString("Name"))
            Dim nBatchID As Integer = oCentral.OpenRecordset("SELECT ExternalBatchID FROM BatchCatalog").FieldValueLong("ExternalBatchID")
            Assert.Single(Directory.GetFiles(Path.Combine(Path.Combine(m_strCentral, "Images"), nBatchID.ToString("X8"))))
        End Sub)
        Assert.True(m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog").EOF)
    End Sub

    ''' <summary>A site's shared scanner profile folders (name, date changed), each with a file that holds its date, listed in the site's SharedProfileMod.xml.</summary>
    Private Shared Sub AddSharedProfiles(ByVal strServer As String, ParamArray aNamesAndDates() As Object)
        Dim strXml As String = "<GaltarixCaptureSharedProfiles>"
        For i As Integer = 0 To aNamesAndDates.Length - 1 Step 2
            Dim strFolder As String = Path.Combine(Path.Combine(strServer, "SharedScannerProfiles"), CStr(aNamesAndDates(i)))
            Directory.CreateDirectory(strFolder)
            File.WriteAllText(Path.Combine(strFolder, aNamesAndDates(i) & ".ini"), CDate(aNamesAndDates(i + 1)).ToString("s"))
            strXml &= "<SharedProfileFolder><Name>" & strFolder & "</Name><FolderModDateTime>" & CDate(aNamesAndDates(i + 1)).ToString("s") & "</FolderModDateTime></SharedProfileFolder>"
        Next
        File.WriteAllText(Path.Combine(Path.Combine(strServer, "SharedScannerProfiles"), "SharedProfileMod.xml"), strXml & "</GaltarixCaptureSharedProfiles>")
    End Sub

    <Fact>
    Public Sub SharedProfiles_TheNewerOfEachSiteReachTheOther()
        AddSharedProfiles(m_strRemote, "fujitsu", New Date(2026, 12, 14, 8, 0, 0))
        StartCentralSite()
        ' The central site has no list yet: this site's profile is placed there (this test's 034 reads the server folder once a process).
        RunPass(m_strUrl, New clsACIActivityLog(), True)
        Assert.Contains("fujitsu", File.ReadAllText(Path.Combine(Path.Combine(m_strCentral, "SharedScannerProfiles"), "SharedProfileMod.xml")))

        AddSharedProfiles(m_strCentral, "canon", New Date(2026, 12, 14, 9, 0, 0), "fujitsu", New Date(2026, 12, 14, 7, 0, 0))
        RunPass(m_strUrl, New clsACIActivityLog(), True)

        ' The central site's new profile came here; this site's changed one replaced the older one there.
        Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strRemote, "SharedScannerProfiles"), "canon"), "canon.ini")))
        Assert.Contains("canon", File.ReadAllText(Path.Combine(Path.Combine(m_strRemote, "SharedScannerProfiles"), "SharedProfileMod.xml")))
        Assert.Equal("2026-12-14T08:00:00", File.ReadAllText(Path.Combine(Path.Combine(Path.Combine(m_strCentral, "SharedScannerProfiles"), "fujitsu"), "fujitsu.ini")))
    End Sub

    <Fact>
    Public Sub GetBatches_OfABatchClassTheRemoteSiteHasNot_PublishesTheClassWithTheBatch()
        ' The remote site has not published Invoices: the download brings the class's setup, published here before the insert.
        m_oRemote.Execute("UPDATE SiteInfo SET SiteName = 'Remote', SiteGUID = '{R}'", False)
        StartCentralSite(True)
        RunPass(m_strUrl, New clsACIActivityLog())

        ' In the queue of its next module, the class's copy of Validation, with its documents, its images in this site's image folder.
        Dim oCatalog As KdoRecordset = m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog WHERE BatchGUID = '{B2}'")
        Assert.False(oCatalog.EOF)
        Dim nBatchID As Integer = oCatalog.FieldValueLong("ExternalBatchID")
        Assert.Equal(4, oCatalog.FieldValueLong("ProcessID"))
        Assert.Equal(2, m_oRemote.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
        Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strRemote, "Images"), nBatchID.ToString("X8")), "Invoice_0002.tif")))
        ' Published as the next download asks, which then takes no setup.
        Dim oCmd As KdoCommand = m_oRemote.GetNewCommand("procHasPublishedBatchDef", CommandType.StoredProcedure)
        oCmd.AddParameter("strBatchDefGUID", "{BC1}")
        Assert.Equal(1, oCmd.OpenRecordset().RowCount)
    End Sub

    <Fact>
    Public Sub SendBatches_WithTheCentralSiteUnreachable_LeavesTheBatchWaiting()
        AddWaitingBatch()
        ' Nothing listens at this URL: the pass ends in the connection error, logged.
        Dim oError As Exception = Record.Exception(Sub() RunPass("http://127.0.0.1:9/ACIS/", New clsACIActivityLog()))
        Assert.Contains("ConnectFailure", oError.Message)

        Dim oCatalog As KdoRecordset = m_oRemote.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 1")
        Assert.False(oCatalog.EOF)
        Assert.Equal(15000, oCatalog.FieldValueLong("ProcessID"))
        Assert.Equal(2, oCatalog.FieldValueLong("State"))
        Assert.Equal("", oCatalog.FieldValueString("LockID"))
    End Sub

    <Fact>
    Public Sub ChangeCentralSitePassword_IsDoneAtTheCentralSite()
        StartCentralSite()
        ' The remote site's settings name its central site.
        Insert(m_oRemote, "AcisRProperty", "Name", "CentralURL", "Value", m_strUrl)
        Assert.True(RemoteSitePassword.ChangeCentralSitePassword("jdoe", "", "new"))
        ' A user the central site does not know is refused there.
        Assert.False(RemoteSitePassword.ChangeCentralSitePassword("nobody", "", "new"))
    End Sub

    <Fact>
    Public Sub SendBatches_SendsTheModuleLaunchStatisticsToTheCentralSite()
        ' A launch of Scan at station RS1 that has ended and was not sent yet.
        Insert(m_oRemote, "StatsModuleLaunch", "ModuleLaunchID", "{5A1C3B9E-0F2D-4C7A-9E61-3D8B2F4A7C10}", "ModuleName", "Scan", "StationID", "RS1",
               "StartDateTime", New Date(2026, 12, 14, 8, 0, 0), "EndDateTime", New Date(2026, 12, 14, 9, 0, 0))
        StartCentralSite()
        RunPass(m_strUrl, New clsACIActivityLog())

        AtCentralSite(Sub(oCentral)
            Dim oLaunch As KdoRecordset = oCentral.OpenRecordset("SELECT * FROM StatsModuleLaunch WHERE StationID = 'RS1'")
            Assert.Equal(1, oLaunch.RowCount)
            Assert.Equal("Scan", oLaunch.FieldValueString("ModuleName"))
        End Sub)
        ' Marked here with the transfer that sent it.
        Assert.NotEqual("", m_oRemote.OpenRecordset("SELECT CompletedTID FROM StatsModuleLaunch WHERE ModuleLaunchID = '{5A1C3B9E-0F2D-4C7A-9E61-3D8B2F4A7C10}'").FieldValueString("CompletedTID"))
    End Sub

    <Fact>
    Public Sub SendBatches_SendsTheStatisticsOfADeletedBatchToTheCentralSite()
        ' Batch 7 was deleted here; its module stage was not sent yet.
        Insert(m_oRemote, "StatsBatch", "ExternalBatchID", 7, "BatchName", "Wednesday", "BatchGUID", "{B7}")
        Insert(m_oRemote, "StatsBatchModule", "BatchModuleID", "{6B2D4E8F-1A3C-4B5D-8E7F-9A0B1C2D3E4F}", "ExternalBatchID", 7, "ModuleLaunchID", "{5A1C3B9E-0F2D-4C7A-9E61-3D8B2F4A7C11}", "ModuleName", "Scan", "StationID", "RS1",
               "Deleted", True, "BatchGUID", "{B7}")
        StartCentralSite()
        RunPass(m_strUrl, New clsACIActivityLog())

        AtCentralSite(Sub(oCentral)
            Dim oBatch As KdoRecordset = oCentral.OpenRecordset("SELECT * FROM StatsBatch WHERE BatchName = 'Wednesday'")
            Assert.Equal(1, oBatch.RowCount)
            Assert.Equal(1, oCentral.OpenRecordset("SELECT * FROM StatsBatchModule WHERE ExternalBatchID = " & oBatch.FieldValueLong("ExternalBatchID")).RowCount)
        End Sub)
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData("0")>
    Public Sub PollingSettings_MigrateTheOldRegistryValues(ByVal strCentralControl As String)
        ' A site upgraded from an agent that kept its schedule in the registry (the old ACI server's App Paths key marks it).
        Const strOld As String = "Software\Galtarix Image Products\ACIS Remote Synchronization Agent"
        Const strAppPath As String = "Software\Microsoft\Windows\CurrentVersion\App Paths\ACIServer"
        Dim bHadAppPath As Boolean = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strAppPath) IsNot Nothing
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strAppPath).Close()
        Using oKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strOld)
            oKey.SetValue("RescheduleTime", "2026-12-14 01:00:00")
            oKey.SetValue("RescheduleFrequency", "+48H")
            oKey.SetValue("RetryTime", "+24H15M")
            oKey.SetValue("CentralControl", strCentralControl)
        End Using
        Try
            Call New clsPollingSettings().Load(m_oRemote, "ST1")

            ' Kept for all stations (central control) or for the station given, in seconds, read back by the next pass; gone from the registry.
            Dim oPolling As New clsPollingSettings()
            oPolling.Load(m_oRemote, "ST1")
            Assert.Equal(48 * 3600, oPolling.RSAPollingInterval)
            Assert.Equal(15 * 60, oPolling.RSARetryInterval)
            Assert.Equal(24 * 3600, oPolling.RSARetryMax)
            Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strOld))
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strOld, False)
            If Not bHadAppPath Then Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strAppPath, False)
        End Try
    End Sub

    <Fact>
    Public Sub RemoteSiteUpgrade_ConvertAcisRProperty_KeepsTheSettingsOfASiteWithoutOldCentralValues()
        ' The database before the upgrade (in the second server folder) holds this site's settings, but no old-style central site values.
        AtCentralSite(Sub(oOld)
                          Insert(oOld, "AcisRProperty", "Name", "RSAStation0", "Value", "ST1")
                          Insert(oOld, "AcisRProperty", "Name", "CentralControl", "Value", "1")
                      End Sub)
        AtCentralSite(Sub(oOld) Call New RemoteSiteUpgrade().ConvertAcisRProperty(oOld, m_oRemote))

        Dim oProperties As KdoRecordset = m_oRemote.OpenRecordset("SELECT * FROM AcisRProperty ORDER BY Name")
        Assert.Equal(2, oProperties.RowCount)
        Assert.Equal("1", oProperties.FieldValueString("Value"))
        oProperties.MoveNext()
        Assert.Equal("ST1", oProperties.FieldValueString("Value"))
    End Sub

End Class
