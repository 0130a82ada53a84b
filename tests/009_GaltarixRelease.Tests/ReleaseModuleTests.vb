Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.Release
Imports Galtarix.ReleaseLib
Imports Galtarix.Xml.Export.ReleaseScript
Imports Galtarix.UnattendedModules
Imports Xunit

''' <summary>A release script as the Release module finds it: by its ProgId, with the release data set.</summary>
<ProgId("Galtarix.Release.Tests.RecordingScript")>
Public Class RecordingScript
    Public Shared Calls As New List(Of String)

    Public Property DocumentData As Object

    Public Function OpenScript() As Integer
        Calls.Add("OpenScript")
        Return 0
    End Function

    Public Function ReleaseDoc() As Integer
        Calls.Add(String.Format("ReleaseDoc {0}: {1} pages", DocumentData.UniqueDocumentID, DocumentData.ImageFiles.Count))
        DocumentData.SendMessage("stored " & DocumentData.UniqueDocumentID, 0, 0)
        Return 0
    End Function

    Public Function CloseScript() As Integer
        Calls.Add("CloseScript")
        Return 0
    End Function
End Class

''' <summary>
''' Runs the Release module as 028 hosts it (AppStateHolder.Init, GetMainForm().GetKcControl(),
''' Start) on batches waiting in its queue of the suite's database of a server folder of its own.
''' </summary>
Public Class ReleaseModuleTests
    Private Shared ReadOnly s_strServer As String = Path.Combine(Path.GetTempPath(), "ReleaseModuleTests")

    Shared Sub New()
        UseServerFolder(s_strServer)
        ' The release setups of the batch class, as the ReleaseLib stand-in keeps them.
        Dim setupFile As String = Path.Combine(s_strServer, "Invoices.xml")
        System.IO.File.WriteAllText(setupFile,
            "<BatchClass Name='Invoices'><DocumentClass Name='Invoice'><ReleaseSetup Name='Test script'/></DocumentClass></BatchClass>")
        ' Batch classes Invoices (1, released through the recording script) and Unset (2, no script), each exported only.
        Insert("BatchDef", "BatchDefID", 1, "Name", "Invoices", "ReleaseScript", "Galtarix.Release.Tests.RecordingScript", "ReleaseSetupFile", setupFile)
        Insert("BatchDef", "BatchDefID", 2, "Name", "Unset")
        For id As Integer = 1 To 2
            Insert("DocumentDef", "DocDefID", id, "BatchDefID", id, "Name", "Invoice")
            Insert("FormDef", "FormDefID", id, "DocDefID", id, "Name", "Invoice")
            Insert("BatchDefQueue", "BatchDefID", id, "Sequence", 1, "ProcessID", 7)
        Next
    End Sub

    Private Shared Function State(ByVal id As Integer) As Integer
        Return Database(Function(oDb) oDb.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & id).FieldValueLong("State"))
    End Function

    ''' <summary>Queues a batch of the batch class for the module: documents of two and one pages, and runs it.</summary>
    Private Shared Function RunBatch(ByVal id As Integer, ByVal batchClass As Integer) As List(Of String)
        Insert("BatchCatalog", "ExternalBatchID", id, "BatchName", "Batch " & id, "ClassName", If(batchClass = 1, "Invoices", "Unset"), "BatchDefID", batchClass, "ProcessID", 7, "State", 2, "CreationDate", Now)
        Insert("Batch", "BatchID", id, "Name", "Batch " & id)
        Dim pages()() As String = {New String() {"a.tif", "b.tif"}, New String() {"c.tif"}}
        For d As Integer = 0 To pages.Length - 1
            Insert("BatchDocument", "DocID", id * 10 + d, "BatchID", id, "OrderNumber", d + 1, "FormDefID", batchClass)
            For p As Integer = 0 To pages(d).Length - 1
                Insert("BatchPage", "BatchID", id, "DocID", id * 10 + d, "OrderNumber", p + 1, "ImageFile", pages(d)(p))
            Next
        Next
        Return Start(id)
    End Function

    ''' <summary>Starts the module on batch id and returns its log.</summary>
    Private Shared Function Start(ByVal id As Integer) As List(Of String)
        Assert.True(AppStateHolder.Init("/b:" & id & " /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.listLog.Items.Clear()
        kc.Start()
        Return kc.listLog.Items.Cast(Of String)().ToList()
    End Function

    <Fact>
    Public Sub ReleasesEachDocumentThroughTheBatchClassScript()
        RecordingScript.Calls.Clear()

        Dim log As List(Of String) = RunBatch(71, 1)

        Assert.Equal({"OpenScript", "ReleaseDoc 710: 2 pages", "ReleaseDoc 711: 1 pages", "CloseScript"}, RecordingScript.Calls)
        Assert.Contains(log, Function(l) l.EndsWith("Message: KFX_REL_DOC_MESSAGE [0] stored 711"))
        ' Released by the last module of its batch class, the batch is completed.
        Assert.Equal(64, State(71))
        Assert.Equal(2, log.Where(Function(l) l.Contains("Document released #")).Count())
        Assert.Contains(log, Function(l) l.Contains("Batch opened ""Batch 71"", class ""Invoices"""))
        Assert.Equal("Waiting for batches", ApplicationState.Instance.Status)
    End Sub

    <Fact>
    Public Sub DocumentsOfABatchWithoutScriptAreReportedAndTheBatchStaysInError()
        Dim log As List(Of String) = RunBatch(72, 2)

        Assert.Equal(2, log.Where(Function(l) l.Contains("Document error #") AndAlso l.Contains("No release script")).Count())
        Assert.Equal(32, State(72))
    End Sub

    ''' <summary>
    ''' The XML export's setup of batch class Xml, in Xml.xml of the server folder, with these options: into one
    ''' folder (returned), each document's XML and, when the options say, its pages in one multi-page TIFF and its OCR text.
    ''' </summary>
    Private Shared Function SetUpXmlExport(ByVal server As String, ParamArray options As String()) As String
        Dim export As String = Path.Combine(server, "Export")
        Dim setupFile As String = Path.Combine(server, "Xml.xml")
        System.IO.File.WriteAllText(setupFile, "<BatchClass Name='Xml' TextFileEnabled='1'><DocumentClass Name='Invoice'/></BatchClass>")
        Dim setup As New ReleaseSetupData(New BatchClassFile(setupFile), "Invoice", "XML Export")
        For Each name As String In options
            setup.CustomProperties.Add(name, "True")
        Next
        setup.CustomProperties.Add("ImageType", "MTIFF_G4")
        setup.CustomProperties.Add("Secondary Image Type", "NONE")
        setup.Links.Add(export, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(New StorageXmlOutputDestination With {.StaticPath = export, .DynamicPath = ""}))
        setup.Links.Add(export, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(New StorageImageOutputDestination With {.StaticPath = export, .DynamicPath = ""}))
        setup.Links.Add(export, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, DestinationSerializer.Serialize(New StorageOCROutputDestination With {.StaticPath = export, .DynamicPath = ""}))
        setup.ImageFilePath = server
        setup.Apply()
        Return export
    End Function

    <Fact>
    Public Sub TwoImportedBatchesAreReleasedThroughTheXmlExportUnderDistinctNames()
        ' Batch class Xml (3), released through the XML export.
        Dim export As String = SetUpXmlExport(s_strServer, "Standard FileName", "Replace if Duplicate", "Enable Image Storage", "Enable OCR Storage")
        Insert("BatchDef", "BatchDefID", 3, "Name", "Xml", "ReleaseScript", "Galtarix.Xml.Export.8", "ReleaseSetupFile", Path.Combine(s_strServer, "Xml.xml"))
        Insert("DocumentDef", "DocDefID", 3, "BatchDefID", 3, "Name", "Invoice")
        Insert("FormDef", "FormDefID", 3, "DocDefID", 3, "Name", "Invoice")
        Insert("BatchDefQueue", "BatchDefID", 3, "Sequence", 1, "ProcessID", 7)
        Dim import As String = Path.Combine(s_strServer, "ImportBatches.sql")
        ' Each batch comes in its own import file, imported at the module's next start: documents
        ' of two pages and of one page, each with its OCR text.
        For Each id As Integer In {73, 74}
            Dim folder As String = Path.Combine(s_strServer, "Images", id.ToString("X8"))
            Directory.CreateDirectory(folder)
            Dim lines As New List(Of String) From {
                "INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, BatchDefID, ProcessID, State, CreationDate, ReceivedDate) VALUES (" & id & ", 'Batch " & id & "', 'Xml', 3, 7, 2, '2026-12-01 10:00:00', '2026-12-01 10:00:00')",
                "INSERT INTO Batch (BatchID, Name, CreateDateTime) VALUES (" & id & ", 'Batch " & id & "', '2026-12-01 10:00:00')"}
            For d As Integer = 0 To 1
                Dim docID As Integer = id * 10 + d
                System.IO.File.WriteAllText(Path.Combine(folder, docID & ".txt"), "text of " & docID)
                lines.Add("INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber, FormDefID, OcrConvertedFileName) VALUES (" & docID & ", " & id & ", NULL, " & d + 1 & ", 3, '" & Path.Combine(folder, docID & ".txt") & "')")
                For p As Integer = 1 To 2 - d
                    Using page As New Drawing.Bitmap(8, 8)
                        page.Save(Path.Combine(folder, docID & "-" & p & ".tif"), Drawing.Imaging.ImageFormat.Tiff)
                    End Using
                    lines.Add("INSERT INTO BatchPage (BatchID, DocID, OrderNumber, ImageFile) VALUES (" & id & ", " & docID & ", " & p & ", '" & docID & "-" & p & ".tif')")
                Next
            Next
            System.IO.File.WriteAllLines(import, lines)

            Start(id)

            Assert.False(System.IO.File.Exists(import))
            Assert.Equal(64, State(id))
        Next

        Dim names As String() = {730, 731, 740, 741}.SelectMany(Function(docID) {"xml", "TIF", "txt"}.Select(Function(ext) Hex(docID).PadLeft(8, "0"c) & "." & ext)).ToArray()
        Assert.Equal(names.OrderBy(Function(n) n), Directory.GetFiles(export).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        For Each docID As Integer In {730, 731, 740, 741}
            Dim name As String = Path.Combine(export, Hex(docID).PadLeft(8, "0"c))
            Assert.Equal(CStr(docID), Xml.Linq.XElement.Load(name & ".xml").Attribute("UniqueDocumentID").Value)
            Assert.Equal("text of " & docID, System.IO.File.ReadAllText(name & ".txt"))
            Using image As Drawing.Image = Drawing.Image.FromFile(name & ".TIF")
                Assert.Equal(If(docID Mod 10 = 0, 2, 1), image.GetFrameCount(Drawing.Imaging.FrameDimension.Page))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ModulesStartedAtOnce_ImportTheWaitingFileOnceAndAllStayUp_EachBatchIsReleasedOnce()
        ' 032, 019 and four 009 started together on a server folder of their own, which they find through HKCU (put back at the end).
        Dim server As String = s_strServer & "-Import"
        If Directory.Exists(server) Then Directory.Delete(server, True)
        Directory.CreateDirectory(server)
        ' Batch class Xml (5), released through the XML export, which renames a taken name; 24 batches wait for Export.
        Dim export As String = SetUpXmlExport(server, "Standard FileName", "Rename if Duplicate")
        Dim import As String = Path.Combine(server, "ImportBatches.sql")
        Dim lines As New List(Of String) From {
            "INSERT INTO BatchDef (BatchDefID, Name, ReleaseScript, ReleaseSetupFile) VALUES (5, 'Xml', 'Galtarix.Xml.Export.8', '" & Path.Combine(server, "Xml.xml") & "')",
            "INSERT INTO DocumentDef (DocDefID, BatchDefID, Name) VALUES (5, 5, 'Invoice')",
            "INSERT INTO FormDef (FormDefID, DocDefID, Name) VALUES (5, 5, 'Invoice')",
            "INSERT INTO BatchDefQueue (BatchDefID, Sequence, ProcessID) VALUES (5, 1, 7)"}
        For id As Integer = 1 To 24
            lines.Add("INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, BatchDefID, ProcessID, State, CreationDate, ReceivedDate) VALUES (" & id & ", 'Batch', 'Xml', 5, 7, 2, '2026-12-01 10:00:00', '2026-12-01 10:00:00')")
            lines.Add("INSERT INTO Batch (BatchID, Name, CreateDateTime) VALUES (" & id & ", 'Batch', '2026-12-01 10:00:00')")
            lines.Add("INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber, FormDefID) VALUES (" & id & ", " & id & ", NULL, 1, 5)")
        Next
        System.IO.File.WriteAllLines(import, lines)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Galtarix.RENLETEC.Configuration.AscentInfo.AscentHKCU)
        Dim oldValue As Object = key.GetValue("ServerPath")
        key.SetValue("ServerPath", server)
        key.Flush()
        Dim modules As New List(Of Process)
        Try
            For Each oModule As Type In {GetType(Galtarix.FPView.frmAscent), GetType(Galtarix.OcrFullText.frmAscent), GetType(frmAscent), GetType(frmAscent), GetType(frmAscent), GetType(frmAscent)}
                Dim start As New ProcessStartInfo("mono", """" & oModule.Assembly.Location & """ /nologo /wait:1") With {.UseShellExecute = False}
                ' A temporary folder of its own, as on a station of its own, else a second instance hands over to the first.
                start.EnvironmentVariables("TMPDIR") = Directory.CreateDirectory(Path.Combine(server, "Temp" & modules.Count)).FullName
                modules.Add(Process.Start(start))
            Next
            ' Up to a minute for the first batch and for each next one, as a slow machine may need.
            Dim released As Integer = 0
            Dim until As Date = Now.AddSeconds(60)
            While released < 24 AndAlso Now < until
                Threading.Thread.Sleep(100)
                Dim count As Integer = If(Directory.Exists(export), Directory.GetFiles(export).Length, 0)
                If count > released Then
                    released = count
                    until = Now.AddSeconds(60)
                End If
            End While
            ' Time for the others to connect after the first, and for a batch released twice to show.
            Threading.Thread.Sleep(5000)

            Assert.True(System.IO.File.Exists(import & ".imported"))
            Assert.All(modules, Sub(m) Assert.False(m.HasExited))
            Assert.Equal(Enumerable.Range(1, 24).Select(Function(id) id.ToString("X8") & ".xml"), Directory.GetFiles(export).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Finally
            For Each m As Process In modules
                If Not m.HasExited Then m.Kill()
            Next
            If oldValue IsNot Nothing Then key.SetValue("ServerPath", oldValue) Else key.DeleteValue("ServerPath", False)
            key.Flush()
            key.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ABatchNotWaitingForTheModule_IsNotReportedAsReleased()
        Assert.True(AppStateHolder.Init("/b:79 /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        Dim bClosed As Boolean = False
        AddHandler kc.Close, Sub() bClosed = True
        kc.Start()
        Assert.False(bClosed)
    End Sub

    <Fact>
    Public Sub BatchIdComesFromTheCommandLine()
        Assert.True(AppStateHolder.Init("/nologo -B:42", True))
        Assert.Equal(42, AppStateHolder.GetMainForm().GetKcControl().BatchId)
        Assert.True(AppStateHolder.Init("/nologo /b:99999999999", True))
        Assert.Equal(0, AppStateHolder.GetMainForm().GetKcControl().BatchId)
    End Sub
End Class
