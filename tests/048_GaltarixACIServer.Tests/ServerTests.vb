Imports System.IO
Imports Galtarix.ACIServer
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Microsoft.Win32
Imports Xunit

' A workflow agent of the central site's batch class: notes the module the batch goes to next.
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("Galtarix.Tests.AciNextModuleAgent")>
Public Class AciNextModuleAgent
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent

    ''' <summary>
    ''' Called through the workflow agent interface. It copies the name of the batch's next module
    ''' into the batch's custom storage strings under "NextModule". DoAction_InsertsTheUploadedBatch
    ''' reads that entry back as "Validation", which shows the agent ran while the batch was
    ''' inserted.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As Galtarix.Capture.SDK.Workflow.IACWorkflowData) Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent.ProcessWorkflow
        oWorkflowData.BatchCustomStorageString("NextModule") = oWorkflowData.NextModule.Name
    End Sub
End Class

' The central site's server on the system database of a server folder that the registry names; the tests set
' ServerPath, LocalPath (HKCU) and ExePath (HKLM, the folder of absdb.dll) and put them back.
Public Class ServerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp root, because xUnit builds a new instance for every
    ''' Fact. All folders below it are removed together by Dispose.
    ''' </summary>
    Private ReadOnly m_strRoot As String = Path.Combine(Path.GetTempPath(), "aciserver-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This is the central site's folder. ServerPath points here except while a test builds a
    ''' remote site's database.
    ''' </summary>
    Private ReadOnly m_strServer As String = Path.Combine(m_strRoot, "Server")
    ''' <summary>
    ''' The tests switch ServerPath to this folder before creating a remote site's own database, and
    ''' switch it back to m_strServer when they are done.
    ''' </summary>
    Private ReadOnly m_strRemote As String = Path.Combine(m_strRoot, "Remote")
    ''' <summary>
    ''' The value ends with a directory separator, so file names are appended with &amp; and no
    ''' Path.Combine is needed.
    ''' </summary>
    Private ReadOnly m_strUpload As String
    ''' <summary>
    ''' Each entry is {name, value before the test or Nothing, bUser}. Dispose uses these entries to
    ''' put the registry back.
    ''' </summary>
    Private ReadOnly m_oPrevious As New List(Of Object())
    Private ReadOnly m_oDatabase As KdoDatabase

    ''' <summary>
    ''' All three settings are in place before Create runs, so the central database is created while
    ''' ServerPath already names m_strServer.
    ''' </summary>
    Public Sub New()
        SetSetting("ExePath", AppDomain.CurrentDomain.BaseDirectory, False)
        SetSetting("LocalPath", Path.Combine(m_strRoot, "Local"), True)
        SetSetting("ServerPath", m_strServer, True)
        ' The field is assigned before the Try. That lets Dispose, called from the Catch, still
        ' close it.
        m_oDatabase = New KdoDatabaseClass()
        Try
            m_oDatabase.Create()
        Catch
            ' No Dispose follows a failed constructor: the settings go back here.
            Dispose()
            ' The bare Throw rethrows the original exception, so the test fails with the real
            ' cause and not a wrapper.
            Throw
        End Try
        ' The upload folder is made only after the database has been created successfully. A
        ' failed Create leaves only the root for Dispose to delete, if it exists.
        m_strUpload = Path.Combine(m_strRoot, "Upload") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(m_strUpload)
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key, or creates it when it is missing. The user key and the machine
    ''' key sit under different paths, and only the machine path has a version subkey. The caller
    ''' must dispose the returned key.
    ''' </summary>
    Private Shared Function Key(ByVal bUser As Boolean) As RegistryKey
        Return If(bUser, Registry.CurrentUser.CreateSubKey("Software\Galtarix Image Products\Ascent Capture"),
                  Registry.LocalMachine.CreateSubKey("Software\Galtarix Image Products\Ascent Capture\3.0"))
    End Function

    ''' <summary>
    ''' The current value is read before the new one is written. GetValue returns Nothing when the
    ''' value is absent, and Dispose takes Nothing to mean "delete" rather than "restore".
    ''' </summary>
    Private Sub SetSetting(ByVal strName As String, ByVal strValue As String, ByVal bUser As Boolean)
        Using oKey As RegistryKey = Key(bUser)
            m_oPrevious.Add(New Object() {strName, oKey.GetValue(strName), bUser})
        End Using
        AscentInfo.SetRegistrySetting(strName, strValue, bUser)
    End Sub

    ''' <summary>
    ''' The database is closed first. Then the settings are undone in reverse order, so a name set
    ''' more than once ends with the value it had before its first set.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_oDatabase.Close()
        m_oPrevious.Reverse()
        For Each oSetting As Object() In m_oPrevious
            If oSetting(1) Is Nothing Then
                Using oKey As RegistryKey = Key(CBool(oSetting(2)))
                    ' Passing False to throwOnMissingValue means a value that is already gone
                    ' raises no exception.
                    oKey.DeleteValue(CStr(oSetting(0)), False)
                End Using
            Else
                AscentInfo.SetRegistrySetting(CStr(oSetting(0)), oSetting(1), CBool(oSetting(2)))
            End If
        Next
        ' The recursive delete removes the Server, Remote, Local and Upload folders together.
        If Directory.Exists(m_strRoot) Then Directory.Delete(m_strRoot, True)
    End Sub

    ''' <summary>
    ''' The arguments alternate field name and value, so their count must be even. For example,
    ''' Insert(db, "BatchDocument", "DocID", 1, "BatchID", 5) runs i = 0 and i = 2 and sets DocID =
    ''' 1 and BatchID = 5 on one new row. An odd count would index one past the end at i + 1.
    ''' </summary>
    Private Shared Sub Insert(ByVal oDatabase As KdoDatabase, ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Dim oRecordset As KdoRecordset = oDatabase.OpenTable(strTable)
        oRecordset.AddNew()
        For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
            oRecordset.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
        Next
        ' Update stores the new row before the recordset is closed. Without it the row would not
        ' be written.
        oRecordset.Update()
        oRecordset.Close()
    End Sub

    ''' <summary>
    ''' What a remote site uploads for its batch 5 of class Invoices (GUID {BC1}): the batch exported from its
    ''' own suite database (two documents with an invoice number each, a page image each), its images and
    ''' the batch properties; the class is published at the central site with its queues.
    ''' </summary>
    Private Sub UploadRemoteBatch()
        ' While ServerPath names the remote folder, the new database and the Server built below
        ' both work on the remote site's data.
        AscentInfo.SetRegistrySetting("ServerPath", m_strRemote, True)
        Dim oRemote As KdoDatabase = New KdoDatabaseClass()
        oRemote.Create()
        ' At the remote site the class is BatchDefID 3, but at the central site it is BatchDefID
        ' 1. The two are tied together by the class GUID {BC1}, which goes to ExportAcisXml and
        ' into the batch properties. CreationSiteGUID {R} matches the SiteGUID of the central
        ' class row.
        Insert(oRemote, "Batch", "BatchID", 5, "Name", "Monday", "ExternalBatchID", 5, "PublishedBatchDefID", 3, "BatchDefID", 3,
               "Description", "Invoices of Monday", "CreateDateTime", New Date(2026, 12, 14, 9, 0, 0), "BatchGUID", "{B5}",
               "CreationSiteGUID", "{R}", "CreationSiteName", "Remote", "ImageDir", Path.Combine(m_strRemote, "Images"),
               "NextSiteProcessID", 4, "NextSiteState", 2, "QueueID", 2)
        ' There are two documents, each with one page and one index value. nDoc 1 gives "4711" and
        ' nDoc 2 gives "4712".
        For nDoc As Integer = 1 To 2
            Insert(oRemote, "BatchDocument", "DocID", nDoc, "BatchID", 5, "OrderNumber", nDoc)
            ' These image file names must match the files written into the upload's Images folder
            ' below.
            Insert(oRemote, "BatchPage", "ImageID", nDoc, "BatchID", 5, "DocID", nDoc, "OrderNumber", 1, "ImageFile", "Invoice_000" & nDoc & ".tif")
            Insert(oRemote, "BatchField", "BatchID", 5, "DocID", nDoc, "Name", "Invoice Number", "Value", "471" & nDoc)
        Next
        ' The catalog row carries ActualDocs 2, which the central test expects to find again after
        ' the insert.
        Insert(oRemote, "BatchCatalog", "ExternalBatchID", 5, "BatchName", "Monday", "ClassName", "Invoices", "BatchDefID", 3, "BatchGUID", "{B5}", "ActualDocs", 2, "ActualPages", 2)
        ' This storage string is exported separately by ExportBatchCustomStringStorage. The insert
        ' test expects it in the central BatchCustomStorage as "yes".
        Insert(oRemote, "BatchCustomStorage", "BatchID", 5, "Name", "Checked", "Value", "yes")
        oRemote.ExportAcisXml(m_strUpload & "Batch.xml", "5", KdoAcisXmlType.kd_ACIS_XML_BATCH, "{BC1}")
        oRemote.Close()
        ' This Server is created while ServerPath still names the remote folder, so it reads batch
        ' 5's storage strings from the remote database. It writes them into the upload folder.
        Using oRemoteServer As New Server()
            Assert.True(oRemoteServer.ExportBatchCustomStringStorage(5, m_strUpload))
        End Using
        Directory.CreateDirectory(m_strUpload & "Images")
        For nDoc As Integer = 1 To 2
            File.WriteAllText(m_strUpload & "Images" & Path.DirectorySeparatorChar & "Invoice_000" & nDoc & ".tif", "page " & nDoc)
        Next
        ' The current major and minor versions are written so that the version check accepts the
        ' batch, unlike BeginInsertBatch_OfANewerVersion_IsRefused.
        WriteBatchProperties(AscentInfo.FileVersionMajor, AscentInfo.FileVersionMinor)
        ' From here on everything, including m_oDatabase, works on the central site again.
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)

        ' The central copy of the class has the same GUID {BC1} as the uploaded batch. Its
        ' ImageDir under m_strServer is where the inserted batch's images are expected to land.
        Insert(m_oDatabase, "BatchDef", "BatchDefID", 1, "Name", "Invoices", "BatchDefGUID", "{BC1}", "SiteGUID", "{R}", "ImageDir", Path.Combine(m_strServer, "Images"))
        Insert(m_oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 1, "ProcessID", 1, "Name", "Scan", "UniqueID", "Scan")
        ' ProcessID 4 with UniqueID "Index" is the queue that the properties name through Process
        ' 4 and NextSiteProcessUniqueID Index. The inserted batch is expected in it.
        Insert(m_oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 2, "ProcessID", 4, "Name", "Validation", "UniqueID", "Index")
        Insert(m_oDatabase, "BatchDefQueue", "BatchDefID", 1, "Sequence", 3, "ProcessID", 7, "Name", "Export", "UniqueID", "Release")
        ' The ProgID is the one AciNextModuleAgent declares, so this row makes the class run that
        ' agent.
        Insert(m_oDatabase, "AsnWorkflowAgent", "BatchDefID", 1, "Sequence", 1, "Name", "Next module", "WorkflowAgentProgID", "Galtarix.Tests.AciNextModuleAgent")
        ' The class's published copy of the Validation process.
        Insert(m_oDatabase, "Processes", "ProcessID", 20, "Name", "Validation", "UniqueID", "Index", "PublishedBatchDefID", 1, "OriginalProcessID", 4)
    End Sub

    <Fact>
    Public Sub DoAction_InsertsTheUploadedBatch()
        UploadRemoteBatch()
        Using oServer As New Server()
            ' Here the transfer ID is an arbitrary "TID1". CleanupAction_RemovesAnInsertedBatch
            ' instead uses the batch GUID, because cleanup finds the batch by it.
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.1", "ST1", "TID1", 1, m_strUpload))
            Assert.Equal("", oServer.ErrorMsg)
            Assert.Equal("Monday", oServer.BatchName)
            Dim nBatchID As Integer = oServer.ExternalBatchID
            Assert.NotEqual(0, nBatchID)
            ' In the catalog under a new ID, in the queue of its next module (Validation).
            Dim oCatalog As KdoRecordset = m_oDatabase.OpenRecordset("SELECT * FROM BatchCatalog WHERE BatchGUID = '{B5}'")
            Assert.Equal(nBatchID, oCatalog.FieldValueLong("ExternalBatchID"))
            ' ProcessID 4 and State 2 are the Process and State values written into
            ' BatchProperties.XML.
            Assert.Equal(4, oCatalog.FieldValueLong("ProcessID"))
            Assert.Equal(2, oCatalog.FieldValueLong("State"))
            ' The batch class's workflow agent ran, and the batch's own storage strings came along.
            Assert.Equal("Validation", m_oDatabase.OpenRecordset("SELECT Value FROM BatchCustomStorage WHERE BatchID = " & nBatchID & " AND Name = 'NextModule'").FieldValueString("Value"))
            Assert.Equal("yes", m_oDatabase.OpenRecordset("SELECT Value FROM BatchCustomStorage WHERE BatchID = " & nBatchID & " AND Name = 'Checked'").FieldValueString("Value"))
            Assert.Equal(2, oCatalog.FieldValueLong("ActualDocs"))
            ' Its documents, index values and pages with new IDs, its images in the central image folder.
            Dim oValues As KdoRecordset = m_oDatabase.OpenRecordset("SELECT Value FROM BatchField WHERE BatchID = " & nBatchID & " ORDER BY Value")
            Assert.Equal(2, oValues.RowCount)
            Assert.Equal("4711", oValues.FieldValueString("Value"))
            Assert.Equal(2, m_oDatabase.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
            ' The per-batch image folder is the batch ID as eight uppercase hex digits. For
            ' example, ID 26 becomes "0000001A". The file name is the one the remote site's
            ' BatchPage row gave.
            Assert.True(File.Exists(Path.Combine(Path.Combine(Path.Combine(m_strServer, "Images"), nBatchID.ToString("X8")), "Invoice_0002.tif")))
        End Using
    End Sub

    <Fact>
    Public Sub RemoteClient_InsertsADownloadedBatch()
        ' The same upload folder serves here as what a remote site downloads from its central
        ' site.
        UploadRemoteBatch()
        ' The remote site's record of the batch it downloads from its central site {C}.
        Insert(m_oDatabase, "AcisRTransfer", "TID", "{B5}", "CentralSiteGUID", "{C}")
        Dim oClient As New RemoteClient()
        Dim nBatchID As Integer = oClient.InsertBatchIntoSystem("{B5}", "ST1", m_strUpload, "{C}", "Central")
        Assert.NotEqual(0, nBatchID)
        Assert.Equal("", oClient.ErrorMsg)
        Assert.Equal("Monday", oClient.BatchName)
        ' Here too the batch is expected in the queue with ProcessID 4, which the properties name.
        Assert.Equal(4, m_oDatabase.OpenRecordset("SELECT ProcessID FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID).FieldValueLong("ProcessID"))
        Assert.Equal(2, m_oDatabase.OpenRecordset("SELECT DocID FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
        Assert.Equal(nBatchID, m_oDatabase.OpenRecordset("SELECT RemoteSiteExternalBatchID FROM AcisRTransfer WHERE TID = '{B5}'").FieldValueLong("RemoteSiteExternalBatchID"))
    End Sub

    <Fact>
    Public Sub CleanupAction_RemovesAnInsertedBatch()
        UploadRemoteBatch()
        Using oServer As New Server()
            ' The transfer of a batch is named by the batch's GUID.
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.1", "ST1", "{B5}", 1, m_strUpload))
            Dim nBatchID As Integer = oServer.ExternalBatchID
            ' Exactly one catalog row exists before the cleanup, so the zero counts below come
            ' from CleanupAction and not from a failed insert.
            Assert.Equal(1, m_oDatabase.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID).RowCount)

            ' The cleanup uses the same transfer ID {B5} and action 1 as the DoAction call that
            ' inserted the batch.
            oServer.CleanupAction("{B5}", 1, "11.1.0", m_strUpload)
            Assert.Equal("", oServer.ErrorMsg)
            Assert.Equal(0, m_oDatabase.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID).RowCount)
            Assert.Equal(0, m_oDatabase.OpenRecordset("SELECT * FROM BatchDocument WHERE BatchID = " & nBatchID).RowCount)
        End Using
    End Sub

    ''' <summary>
    ''' A remote site's statistics of transfer strTid (a module launch, and batch 5 with its module stage), exported
    ''' from its own suite database into the upload folder as strFile: the module launches, or with bBatch the batches.
    ''' </summary>
    Private Sub UploadTracking(ByVal strTid As String, ByVal strFile As String, ByVal bBatch As Boolean)
        AscentInfo.SetRegistrySetting("ServerPath", m_strRemote, True)
        Dim oRemote As KdoDatabase = New KdoDatabaseClass()
        oRemote.Create()
        ' The launch ID is shared by StatsModuleLaunch and StatsBatchModule, which links the
        ' batch's module stage to that launch.
        Dim strLaunch As String = Guid.NewGuid().ToString("B")
        ' All three statistics rows carry strTid, which is the transfer whose statistics the
        ' converter exports.
        Insert(oRemote, "StatsModuleLaunch", "ModuleLaunchID", strLaunch, "ModuleName", "Scan", "StationID", "RS1", "CompletedTID", strTid)
        Insert(oRemote, "StatsBatch", "ExternalBatchID", 5, "BatchName", "Monday", "TransferID", strTid)
        Insert(oRemote, "StatsBatchModule", "BatchModuleID", Guid.NewGuid().ToString("B"), "ExternalBatchID", 5, "ModuleLaunchID", strLaunch, "ModuleName", "Scan", "TransferID", strTid)
        Using oConverter As New AcisDbXmlConverter()
            If bBatch Then
                ' With bBatch the batch statistics are exported. Otherwise the module launch
                ' statistics are exported, into the same file name strFile.
                oConverter.ExportBatchTrackingToXml(strTid, oRemote, m_strUpload & strFile)
            Else
                oConverter.ExportMLTrackingToXml(strTid, oRemote, m_strUpload & strFile)
            End If
        End Using
        oRemote.Close()
        ' ServerPath is set back so that the Server in the calling test works on m_strServer.
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
    End Sub

    <Fact>
    Public Sub DoAction_ImportsTheModuleLaunchStatistics()
        Dim strTid As String = Guid.NewGuid().ToString("B")
        UploadTracking(strTid, "Tracking.xml", False)
        Using oServer As New Server()
            ' Action 7 reads the module launch statistics that UploadTracking wrote to
            ' Tracking.xml.
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.1", "ST1", strTid, 7, m_strUpload))
        End Using
        Dim oLaunch As KdoRecordset = m_oDatabase.OpenRecordset("SELECT * FROM StatsModuleLaunch")
        ' The central database starts with no statistics, so exactly one row means the single
        ' uploaded launch was imported once.
        Assert.Equal(1, oLaunch.RowCount)
        Assert.Equal("RS1", oLaunch.FieldValueString("StationID"))
        Assert.Equal(strTid, oLaunch.FieldValueString("CompletedTID"))
    End Sub

    <Fact>
    Public Sub DoAction_ImportsTheStatisticsOfADeletedBatchUnderANewID()
        Dim strTid As String = Guid.NewGuid().ToString("B")
        UploadTracking(strTid, "Tracking.xml", True)
        ' BatchGUID.txt gives the GUID of the batch whose statistics are uploaded. No test step
        ' puts {B5} into the central catalog.
        File.WriteAllText(m_strUpload & "BatchGUID.txt", "{B5}" & Environment.NewLine)
        Using oServer As New Server()
            ' Action 6 reads the batch statistics from Tracking.xml.
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.1", "ST1", strTid, 6, m_strUpload))
        End Using
        ' The batch is known neither in the catalog nor in the statistics: it takes the next external batch ID.
        Dim oBatch As KdoRecordset = m_oDatabase.OpenRecordset("SELECT * FROM StatsBatch")
        Assert.Equal(1, oBatch.RowCount)
        Assert.Equal("Monday", oBatch.FieldValueString("BatchName"))
        ' The central database is new, so the first external batch ID handed out is 1 and the
        ' counter moves on to 2, as checked below.
        Assert.Equal(1, oBatch.FieldValueLong("ExternalBatchID"))
        ' The batch module row is moved to the new ID 1 as well, not kept under the remote ID 5.
        Assert.Equal(1, m_oDatabase.OpenRecordset("SELECT * FROM StatsBatchModule WHERE ExternalBatchID = 1").RowCount)
        Assert.Equal(2, m_oDatabase.OpenRecordset("SELECT NextExternalBatchID FROM KGlobal").FieldValueLong("NextExternalBatchID"))
    End Sub

    <Fact>
    Public Sub DoAction_ImportsTheTrackingFilesOfAnOlderRemoteSite()
        Dim strTid As String = Guid.NewGuid().ToString("B")
        ' Only Track1.xml is in the upload folder, so the import at action 4 for remote version
        ' "5.5" can only have come from that file.
        UploadTracking(strTid, "Track1.xml", False)
        Using oServer As New Server()
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "5.5", "ST1", strTid, 4, m_strUpload))
        End Using
        Assert.Equal("RS1", m_oDatabase.OpenRecordset("SELECT * FROM StatsModuleLaunch").FieldValueString("StationID"))
    End Sub

    <Fact>
    Public Sub ImportBatchClassXml_PublishesAnExportedBatchClass()
        ' A batch class with one document class with a form type and a workflow agent, exported by another site's suite database.
        AscentInfo.SetRegistrySetting("ServerPath", m_strRemote, True)
        Dim oRemote As KdoDatabase = New KdoDatabaseClass()
        oRemote.Create()
        Insert(oRemote, "BatchDef", "BatchDefID", 3, "PublishedBatchDefID", 3, "Name", "Orders", "BatchDefGUID", "{BC2}")
        Insert(oRemote, "DocumentDef", "DocDefID", 1, "BatchDefID", 3, "PublishedBatchDefID", 3, "Name", "Order")
        Insert(oRemote, "FormDef", "FormDefID", 1, "DocDefID", 1, "PublishedBatchDefID", 3, "Name", "Order form")
        Insert(oRemote, "AsnWorkflowAgent", "BatchDefID", 3, "PublishedBatchDefID", 3, "Sequence", 1, "Name", "Next module", "WorkflowAgentProgID", "Galtarix.Tests.AciNextModuleAgent")
        ' Its queue of a custom module, process 15001 there, with the class's copy of that process.
        Insert(oRemote, "BatchDefQueue", "BatchDefID", 3, "Sequence", 1, "ProcessID", 15001, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit")
        Insert(oRemote, "Processes", "ProcessID", 15002, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit", "Custom", True, "PublishedBatchDefID", 3, "OriginalProcessID", 15001)
        Using oConverter As New DbXmlConverter()
            ' The class with BatchDefID 3 is exported.
            oConverter.ExportSetupToXml(oRemote, m_strUpload & "BatchClass.xml", 3, 0)
        End Using
        oRemote.Close()
        Directory.CreateDirectory(m_strUpload & "OcrDict")
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        ' The installation's configuration, which names the image folder of the published classes.
        Directory.CreateDirectory(Path.Combine(m_strServer, "Config"))
        ' ACConfig.xml is taken from the setup folder four levels above the test output folder.
        ' The test therefore depends on the repository layout around the build output.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "setup", "Config", "ACConfig.xml"), Path.Combine(m_strServer, "Config", "ACConfig.xml"))
        ' Here the module is process 15003.
        Insert(m_oDatabase, "Processes", "ProcessID", 15003, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit", "Custom", True, "OriginalProcessID", 15003)

        Using oServer As New Server()
            Dim nBatchDefID As Integer = oServer.ImportBatchClassXml(m_strUpload & "BatchClass.xml", "{BC2}")
            Assert.Equal("", oServer.ErrorMsg)
            Assert.NotEqual(0, nBatchDefID)
            Assert.Equal("Order", m_oDatabase.OpenRecordset("SELECT Name FROM DocumentDef WHERE PublishedBatchDefID = " & nBatchDefID).FieldValueString("Name"))
            ' The inner query finds the imported document class, and its DocDefID selects the form
            ' type that was imported with it.
            Assert.Equal("Order form", m_oDatabase.OpenRecordset("SELECT Name FROM FormDef WHERE DocDefID = " & m_oDatabase.OpenRecordset("SELECT DocDefID FROM DocumentDef WHERE PublishedBatchDefID = " & nBatchDefID).FieldValue("DocDefID")).FieldValueString("Name"))
            Assert.Equal("Galtarix.Tests.AciNextModuleAgent", m_oDatabase.OpenRecordset("SELECT WorkflowAgentProgID FROM AsnWorkflowAgent WHERE PublishedBatchDefID = " & nBatchDefID).FieldValueString("WorkflowAgentProgID"))
            ' The queue of the custom module, and the class's copy of it, are this site's process of that module.
            Assert.Equal(15003, m_oDatabase.OpenRecordset("SELECT ProcessID FROM BatchDefQueue WHERE BatchDefID = " & nBatchDefID).FieldValueLong("ProcessID"))
            Assert.Equal(15003, m_oDatabase.OpenRecordset("SELECT OriginalProcessID FROM Processes WHERE PublishedBatchDefID = " & nBatchDefID).FieldValueLong("OriginalProcessID"))

            ' A file that is not there is named in the error.
            Assert.ThrowsAny(Of Exception)(Function() oServer.ImportBatchClassXml(m_strUpload & "Missing.xml", "{BC3}"))
            Assert.Contains("Missing.xml", oServer.ErrorMsg)
        End Using
    End Sub

    <Fact>
    Public Sub DoAction_OfAnUnknownAction_ReportsTheError()
        Using oServer As New Server()
            ' The error is logged, kept in ErrorMsg and raised to the caller.
            Dim oError As Exception = Assert.ThrowsAny(Of Exception)(Function() oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 3, m_strUpload))
            Assert.Equal(oError.Message, oServer.ErrorMsg)
            Assert.NotEqual("", oServer.ErrorMsg)
        End Using
    End Sub

    <Fact>
    Public Sub DoAction_ImportsTheAdminAuditStatistics()
        Using oConverter As New AcisDbXmlConverter()
            ' The upload is exported from the central database itself, with transfer "TID1", so
            ' action 15 has a well-formed Tracking.xml to read.
            oConverter.ExportMLTrackingToXml("TID1", m_oDatabase, m_strUpload & "Tracking.xml")
        End Using
        Using oServer As New Server()
            Assert.Equal("3", oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 15, m_strUpload))
            Assert.Equal("", oServer.ErrorMsg)
            ' Without the uploaded file the import fails and the error reaches the caller.
            File.Delete(m_strUpload & "Tracking.xml")
            Assert.ThrowsAny(Of Exception)(Function() oServer.DoAction("Remote", "{R}", 2, "11.0", "ST1", "TID1", 15, m_strUpload))
            Assert.Contains("Tracking.xml", oServer.ErrorMsg)
        End Using
    End Sub
    ''' <summary>The batch properties that the remote site uploads with a batch (REC data).</summary>
    Private Sub WriteBatchProperties(ByVal nMajor As Integer, ByVal nMinor As Integer)
        ' The properties sit in nested REC elements. Process, State, BatchDefGUID and
        ' NextSiteProcessUniqueID match the batch and the central class, and nMajor and nMinor are
        ' the version the server checks.
        File.WriteAllText(m_strUpload & "BatchProperties.XML",
            "<ACIProperties><REC><REC><Version>1</Version><AscentMajor>" & nMajor & "</AscentMajor><AscentMinor>" & nMinor & "</AscentMinor>" &
            "<BatchName>Monday</BatchName><Priority>5</Priority><Process>4</Process><PublishedProcessID>4</PublishedProcessID>" &
            "<RemoteDateFormat>yyyy-MM-dd</RemoteDateFormat><RemoteDecimalSymbol>.</RemoteDecimalSymbol><RemoteLocalizationID>1033</RemoteLocalizationID>" &
            "<RemoteTimeFormat>HH:mm:ss</RemoteTimeFormat><State>2</State><UploadedDateTime>2026-12-14 10:00:00</UploadedDateTime>" &
            "<BatchDefGUID>{BC1}</BatchDefGUID><NextSiteProcessUniqueID>Index</NextSiteProcessUniqueID><BatchDefSiteGUID>{R}</BatchDefSiteGUID>" &
            "</REC></REC></ACIProperties>")
    End Sub

    <Fact>
    Public Sub BeginInsertBatch_OfANewerVersion_IsRefused()
        ' The major version is set one above the current one and the minor to 0. For example, a
        ' current major of 11 writes 12 and 0, and the error is expected to contain "12.0".
        WriteBatchProperties(AscentInfo.FileVersionMajor + 1, 0)
        Using oServer As New Server()
            Assert.ThrowsAny(Of Exception)(Function() oServer.BeginInsertBatch("TID1", "ST1", m_strUpload))
            Assert.Contains(CStr(AscentInfo.FileVersionMajor + 1) & ".0", oServer.ErrorMsg)
            ' The refused batch is not given an external batch ID, so the ID stays 0.
            Assert.Equal(0, oServer.ExternalBatchID)
        End Using
    End Sub

    <Fact>
    Public Sub CleanupAction_OfTheAdminAuditImport_HasNothingToUndo()
        Using oServer As New Server()
            ' Nothing was uploaded or imported before this call. It must complete without an
            ' exception or an error message.
            oServer.CleanupAction("TID1", 15, "11.0", m_strUpload)
            Assert.Equal("", oServer.ErrorMsg)
        End Using
    End Sub
End Class
