Imports System.IO
Imports Galtarix.FPView
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs the Recognition Server module as 028 hosts it (AppStateHolder.Init,
''' GetMainForm().GetKcControl(), Start) on batches waiting in its queue of the suite's database of a
''' server folder of its own.
''' </summary>
Public Class RecognitionServerModuleTests
    Private Shared ReadOnly s_strServer As String = Path.Combine(Path.GetTempPath(), "RecognitionServerModuleTests")

    Shared Sub New()
        If Directory.Exists(s_strServer) Then Directory.Delete(s_strServer, True)
        Directory.CreateDirectory(s_strServer)
        ' AscentInfo keeps the server path once read, so the machine's setting is put back at once.
        Dim oldValue As Object = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM)?.GetValue("ServerPath")
        AscentInfo.SetRegistrySetting("ServerPath", s_strServer, False)
        If oldValue IsNot Nothing Then
            Registry.LocalMachine.CreateSubKey(AscentInfo.AscentHKLM).SetValue("ServerPath", oldValue)
        End If
        ' Batch class Mail: form types Invoice and CreditNote of document class Invoices; Recognition Server, then OCR.
        Insert("BatchDef", "BatchDefID", 1, "Name", "Mail")
        Insert("DocumentDef", "DocumentDefID", 1, "BatchDefID", 1, "Name", "Invoices")
        Insert("FormDef", "FormDefID", 1, "DocumentDefID", 1, "Name", "Invoice")
        Insert("FormDef", "FormDefID", 2, "DocumentDefID", 1, "Name", "CreditNote", "RegisterAllPages", True)
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 1, "ProcessID", 3)
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 2, "ProcessID", 6)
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

    Private Shared Function Value(ByVal strSQL As String, ByVal strField As String) As Integer
        Return Database(Function(oDb) oDb.OpenRecordset(strSQL).FieldValueLong(strField))
    End Function

    ''' <summary>Queues batch id for the module, one document per array of page image names, and runs it.</summary>
    Private Shared Function RunBatch(ByVal id As Integer, ParamArray documents As String()()) As List(Of String)
        Insert("BatchCatalog", "ExternalBatchID", id, "BatchName", "Batch " & id, "ClassName", "Mail", "BatchDefID", 1, "ProcessID", 3, "State", 2, "CreationDate", Now)
        Insert("Batch", "BatchID", id, "Name", "Batch " & id)
        For d As Integer = 0 To documents.Length - 1
            Insert("BatchDocument", "DocID", id * 10 + d, "BatchID", id, "OrderNumber", d + 1)
            For p As Integer = 0 To documents(d).Length - 1
                Insert("BatchPage", "BatchID", id, "DocID", id * 10 + d, "OrderNumber", p + 1, "ImageFile", documents(d)(p))
            Next
        Next
        Assert.True(AppStateHolder.Init("/b:" & id & " /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.listLog.Items.Clear()
        kc.Start()
        Return kc.listLog.Items.Cast(Of String)().ToList()
    End Function

    <Fact>
    Public Sub IdentifiesEachDocumentAndLogsItsConfidence()
        Dim log As List(Of String) = RunBatch(31, {"invoice_1.tif", "page_2.tif"}, {"CreditNote_3.tif"})

        Assert.Contains(log, Function(l) l.EndsWith("Document identified, class ""Invoices"", form ""Invoice"" ( 50% confidence, 50% difference )"))
        Assert.Contains(log, Function(l) l.EndsWith("Document identified, class ""Invoices"", form ""CreditNote"" ( 100% confidence, 100% difference )"))
        ' Done here, the batch waits, ready, for OCR; the second document is a credit note.
        Assert.Equal(6, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 31", "ProcessID"))
        Assert.Equal(2, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 31", "State"))
        Assert.Equal(2, Value("SELECT * FROM BatchDocument WHERE DocID = 311", "FormDefID"))
    End Sub

    <Fact>
    Public Sub ADocumentOfNoKnownFormLeavesTheBatchInError()
        Dim log As List(Of String) = RunBatch(32, {"scan_1.tif"})

        Assert.Contains(log, Function(l) l.EndsWith("Error: Document #1: no form type identified."))
        Assert.Equal(32, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 32", "State"))
        ' The reason is kept in the batch's row.
        Assert.Equal("Document #1: no form type identified.", Database(Function(oDb) oDb.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 32").FieldValueString("ErrorText")))
        Assert.NotEqual(0, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 32", "ErrorCode"))
    End Sub
End Class
