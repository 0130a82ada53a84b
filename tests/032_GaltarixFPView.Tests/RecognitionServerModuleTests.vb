Imports System.IO
Imports Galtarix.FPView
Imports Xunit
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports Capture = Galtarix.Capture.CaptureModule.InteropServices

''' <summary>A workflow agent that sends the batches past OCR Full Text straight to Export.</summary>
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("Galtarix.Tests.SkipOcrAgent")>
Public Class SkipOcrAgent
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent

    Public Sub ProcessWorkflow(ByRef oWorkflowData As Galtarix.Capture.SDK.Workflow.IACWorkflowData) Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent.ProcessWorkflow
        If oWorkflowData.NextModule.Name = "OCR Full Text" Then oWorkflowData.NextModule = oWorkflowData.PossibleModules.Item("Export")
    End Sub
End Class

''' <summary>
''' Runs the Recognition Server module as 028 hosts it (AppStateHolder.Init,
''' GetMainForm().GetKcControl(), Start) on batches waiting in its queue of the suite's database of a
''' server folder of its own.
''' </summary>
Public Class RecognitionServerModuleTests
    Private Shared ReadOnly s_strServer As String = Path.Combine(Path.GetTempPath(), "RecognitionServerModuleTests")

    Shared Sub New()
        UseServerFolder(s_strServer)
        ' Batch class Mail: form types Invoice and CreditNote of document class Invoices; Recognition Server, then OCR.
        Insert("BatchDef", "BatchDefID", 1, "Name", "Mail")
        Insert("DocumentDef", "DocDefID", 1, "BatchDefID", 1, "Name", "Invoices")
        Insert("FormDef", "FormDefID", 1, "DocDefID", 1, "Name", "Invoice")
        Insert("FormDef", "FormDefID", 2, "DocDefID", 1, "Name", "CreditNote", "RegisterAllPages", True)
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 1, "ProcessID", 3)
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 2, "ProcessID", 6)
        ' The modules of the installation that are not in every new database.
        Insert("Processes", "ProcessID", 3, "Name", "Recognition Server", "UniqueID", "Recognition Server")
        Insert("Processes", "ProcessID", 6, "Name", "OCR Full Text", "UniqueID", "OCR Full Text")
    End Sub

    Private Shared Function Value(ByVal strSQL As String, ByVal strField As String) As Integer
        Return Database(Function(oDb) oDb.OpenRecordset(strSQL).FieldValueLong(strField))
    End Function

    ''' <summary>Runs the module on the batch with this ID; returns the lines it logged.</summary>
    Private Shared Function RunModule(ByVal id As Integer) As List(Of String)
        Assert.True(AppStateHolder.Init("/b:" & id & " /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.listLog.Items.Clear()
        kc.Start()
        Return kc.listLog.Items.Cast(Of String)().ToList()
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
        Return RunModule(id)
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

    <Fact>
    Public Sub ABatchThatACustomModuleMadeThroughTheCaptureModuleApi_IsIdentifiedAndGoesOnToOcr()
        ' Administration sets up and publishes the batch class Post: Scan, Recognition Server, OCR Full Text.
        Using oAdminLogin As New Admin.AdminLogin
            Dim oAdmin As Admin.IAdminApplication = oAdminLogin.Login("Admin", "")
            oAdmin.CreateFieldType("Text")
            oAdmin.CreateDocumentClass("Letters")
            Dim oDocClass As Admin.DocumentClass = CType(CType(oAdmin.DocumentClasses, Admin.DocumentClasses)("Letters"), Admin.DocumentClass)
            oDocClass.CreateIndexField("Number", CType(oAdmin.FieldTypes, Admin.FieldTypes)("Text"))
            oDocClass.CreateFormType("Invoice")
            oDocClass.CreateFormType("CreditNote")
            oAdmin.CreateBatchClass("Post")
            Dim oClass As Admin.BatchClass = CType(CType(oAdmin.BatchClasses, Admin.BatchClasses)("Post"), Admin.BatchClass)
            oClass.InsertDocumentClass(CType(oDocClass, Admin.IDocumentClass))
            For Each strModule As String In {"Scan", "Recognition Server", "OCR Full Text"}
                oClass.AssignQueueDefaultOrder(CType(oAdmin.Queues, Admin.Queues)(strModule))
            Next
            oClass.Publish()
        End Using

        ' A custom module imports two documents from image files, with an index value, and closes the batch.
        Dim strImages As String = Path.Combine(s_strServer, "Incoming")
        Directory.CreateDirectory(strImages)
        Dim nBatchID As Integer
        Using oLogin As New Capture.ImportLogin
            Dim oApp As Capture.IApplication = oLogin.Login("Admin", "")
            Dim oBatch As Capture.IBatch = oApp.CreateBatch(CType(oApp.BatchClasses, Capture.BatchClasses)("Post"), "Morning post")
            nBatchID = oBatch.ExternalID
            For Each strFile As String In {"invoice_1.tif", "CreditNote_2.tif"}
                File.WriteAllText(Path.Combine(strImages, strFile), "II*")
                Dim oDoc As Capture.IDocument = oBatch.CreateDocument()
                For Each oPage As Capture.IPage In oBatch.ImportFile(Path.Combine(strImages, strFile))
                    oPage.MoveToDocument(oDoc)
                Next
            Next
            Dim oFirst As Capture.IDocument = CType(oBatch.Documents, Capture.Documents)(1)
            oFirst.FormType = CType(oBatch.FormTypes, Capture.FormTypes)("Invoice")
            CType(oFirst.IndexFields, Capture.IndexFields)("Number").Value = "N-1"
            oApp.CloseBatch()
        End Using
        Assert.Equal(3, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID, "ProcessID"))

        RunModule(nBatchID)
        Assert.Equal(6, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID, "ProcessID"))
        Assert.Equal(2, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID, "State"))
        ' The second document was identified as a credit note; the index value stays.
        Dim nCreditNote As Integer = Value("SELECT * FROM BatchDocument WHERE BatchID = " & nBatchID & " AND OrderNumber = 2", "FormDefID")
        Assert.Equal("CreditNote", Database(Function(oDb) oDb.OpenRecordset("SELECT * FROM FormDef WHERE FormDefID = " & nCreditNote).FieldValueString("Name")))
        Assert.Equal("N-1", Database(Function(oDb) oDb.OpenRecordset("SELECT * FROM BatchField WHERE BatchID = " & nBatchID).FieldValueString("Value")))
    End Sub

    <Fact>
    Public Sub AtTheClose_TheBatchClassWorkflowAgentChoosesTheNextQueue()
        ' Batch class Parcels: Recognition Server, OCR Full Text, Export, with an agent that skips OCR.
        Insert("BatchDef", "BatchDefID", 9, "Name", "Parcels")
        Insert("DocumentDef", "DocDefID", 9, "BatchDefID", 9, "Name", "Parcels")
        Insert("FormDef", "FormDefID", 9, "DocDefID", 9, "Name", "Invoice")
        Insert("BatchDefQueue", "BatchDefID", 9, "Sequence", 1, "ProcessID", 3, "Name", "Recognition Server")
        Insert("BatchDefQueue", "BatchDefID", 9, "Sequence", 2, "ProcessID", 6, "Name", "OCR Full Text")
        Insert("BatchDefQueue", "BatchDefID", 9, "Sequence", 3, "ProcessID", 7, "Name", "Export")
        Insert("AsnWorkflowAgent", "BatchDefID", 9, "Sequence", 1, "Name", "Skip OCR", "WorkflowAgentProgID", "Galtarix.Tests.SkipOcrAgent")
        Insert("BatchCatalog", "ExternalBatchID", 90, "BatchName", "Batch 90", "ClassName", "Parcels", "BatchDefID", 9, "ProcessID", 3, "State", 2, "CreationDate", Now)
        Insert("Batch", "BatchID", 90, "Name", "Batch 90")
        Insert("BatchDocument", "DocID", 900, "BatchID", 90, "OrderNumber", 1)
        Insert("BatchPage", "BatchID", 90, "DocID", 900, "OrderNumber", 1, "ImageFile", "invoice_1.tif")

        RunModule(90)
        Assert.Equal(7, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 90", "ProcessID"))
        Assert.Equal(2, Value("SELECT * FROM BatchCatalog WHERE ExternalBatchID = 90", "State"))
    End Sub
End Class
