Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.Release
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.UnattendedModules
Imports Microsoft.Win32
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
        If Directory.Exists(s_strServer) Then Directory.Delete(s_strServer, True)
        Directory.CreateDirectory(s_strServer)
        ' AscentInfo keeps the server path once read, so the machine's setting is put back at once.
        Dim oldValue As Object = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM)?.GetValue("ServerPath")
        AscentInfo.SetRegistrySetting("ServerPath", s_strServer, False)
        If oldValue IsNot Nothing Then
            Registry.LocalMachine.CreateSubKey(AscentInfo.AscentHKLM).SetValue("ServerPath", oldValue)
        End If
        ' The release setups of the batch class, as the ReleaseLib stand-in keeps them.
        Dim setupFile As String = Path.Combine(s_strServer, "Invoices.xml")
        System.IO.File.WriteAllText(setupFile,
            "<BatchClass Name='Invoices'><DocumentClass Name='Invoice'><ReleaseSetup Name='Test script'/></DocumentClass></BatchClass>")
        ' Batch classes Invoices (1, released through the recording script) and Unset (2, no script), each exported only.
        Insert("BatchDef", "BatchDefID", 1, "Name", "Invoices", "ReleaseScript", "Galtarix.Release.Tests.RecordingScript", "ReleaseSetupFile", setupFile)
        Insert("BatchDef", "BatchDefID", 2, "Name", "Unset")
        For id As Integer = 1 To 2
            Insert("DocumentDef", "DocumentDefID", id, "BatchDefID", id, "Name", "Invoice")
            Insert("FormDef", "FormDefID", id, "DocumentDefID", id, "Name", "Invoice")
            Insert("BatchDefQueue", "BatchDefID", id, "Sequence", 1, "ProcessID", 7)
        Next
    End Sub

    Private Shared Function Database(Of T)(ByVal work As Func(Of KdoDatabase, T)) As T
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Try
            Return work(oDb)
        Finally
            oDb.Close()
        End Try
    End Function

    Private Shared Sub Insert(ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Database(Function(oDb)
                     Dim oRs As KdoRecordset = oDb.OpenTable(strTable)
                     oRs.AddNew()
                     For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
                         oRs.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
                     Next
                     oRs.Update()
                     Return 0
                 End Function)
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

    <Fact>
    Public Sub BatchIdComesFromTheCommandLine()
        Assert.True(AppStateHolder.Init("/nologo -B:42", True))
        Assert.Equal(42, AppStateHolder.GetMainForm().GetKcControl().BatchId)
        Assert.True(AppStateHolder.Init("/nologo /b:99999999999", True))
        Assert.Equal(0, AppStateHolder.GetMainForm().GetKcControl().BatchId)
    End Sub
End Class
