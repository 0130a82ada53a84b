Imports System.IO
Imports Galtarix.IKdoLib
Imports Galtarix.OcrFullText
Imports Galtarix.UnattendedModules
Imports Xunit

''' <summary>
''' Runs the OCR Full Text module as 028 hosts it (AppStateHolder.Init, GetMainForm().GetKcControl(),
''' Start) on a batch waiting in its queue of the suite's database of a server folder of its own.
''' </summary>
Public Class OcrFullTextModuleTests
    Private Shared ReadOnly s_strServer As String = Path.Combine(Path.GetTempPath(), "OcrFullTextModuleTests")

    Shared Sub New()
        UseServerFolder(s_strServer)
        ' Batch class Invoices: form type Invoice of document class Invoice; OCR, then export.
        Insert("BatchDef", "BatchDefID", 1, "Name", "Invoices")
        Insert("DocumentDef", "DocDefID", 1, "BatchDefID", 1, "Name", "Invoice")
        Insert("FormDef", "FormDefID", 1, "DocDefID", 1, "Name", "Invoice")
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 1, "ProcessID", 6)
        Insert("BatchDefQueue", "BatchDefID", 1, "Sequence", 2, "ProcessID", 7)
    End Sub

    ''' <summary>The queue (process) and state of the batch in the batch catalog.</summary>
    Private Shared Function Queue(ByVal id As Integer) As Integer()
        Return Database(Function(oDb)
                            Dim oRs As KdoRecordset = oDb.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & id)
                            Return {oRs.FieldValueLong("ProcessID"), oRs.FieldValueLong("State")}
                        End Function)
    End Function

    ''' <summary>Queues batch id for the module, one document of form type Invoice per array of page image names.</summary>
    Private Shared Sub QueueBatch(ByVal id As Integer, ParamArray documents As String()())
        Insert("BatchCatalog", "ExternalBatchID", id, "BatchName", "Batch " & id, "ClassName", "Invoices", "BatchDefID", 1, "ProcessID", 6, "State", 2, "CreationDate", Now)
        Insert("Batch", "BatchID", id, "Name", "Batch " & id)
        For d As Integer = 0 To documents.Length - 1
            Insert("BatchDocument", "DocID", id * 10 + d, "BatchID", id, "OrderNumber", d + 1, "FormDefID", 1)
            For p As Integer = 0 To documents(d).Length - 1
                Insert("BatchPage", "BatchID", id, "DocID", id * 10 + d, "OrderNumber", p + 1, "ImageFile", documents(d)(p))
            Next
        Next
    End Sub

    <Fact>
    Public Sub WithoutABatchIdEveryWaitingBatchIsConverted()
        QueueBatch(62)
        QueueBatch(63)

        Assert.True(AppStateHolder.Init("/nologo /wait:3600", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        ' Outside a service the batches are processed on the control's thread, which needs its window.
        Assert.NotEqual(IntPtr.Zero, kc.Handle)
        kc.Start()

        Assert.Equal({7, 2}, Queue(62))
        Assert.Equal({7, 2}, Queue(63))
    End Sub

    <Fact>
    Public Sub ConvertsEveryPageAndLogsEachDocumentsConfidence()
        ' The batch's image folder, as the runtime names it.
        Dim images As String = Path.Combine(s_strServer, "Images", "0000003D")
        Directory.CreateDirectory(images)
        For Each name As String In {"a", "b", "c"}
            File.WriteAllText(Path.Combine(images, name & ".tif"), "")
        Next
        File.WriteAllText(Path.Combine(images, "a.txt"), "INVOICE 4711")
        File.WriteAllText(Path.Combine(images, "b.txt"), "Total 120")
        ' One unreadable character of four: 75 %.
        File.WriteAllText(Path.Combine(images, "c.txt"), "AB" & ChrW(&HFFFD) & "C")
        QueueBatch(61, {"a.tif", "b.tif"}, {"c.tif"})

        Assert.True(AppStateHolder.Init("/b:61 /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.Start()

        Dim log As List(Of String) = kc.listLog.Items.Cast(Of String)().ToList()
        Assert.Contains(log, Function(l) l.EndsWith("Document converted ( 100% confidence  )"))
        Assert.Contains(log, Function(l) l.EndsWith("Document converted ( 75% confidence  )"))
        Dim fullText As String = Path.Combine(images, "FullText", "1.txt")
        Assert.Equal("INVOICE 4711" & Environment.NewLine & "Total 120" & Environment.NewLine, File.ReadAllText(fullText))
        ' The document keeps its full text file; done here, the batch waits for the next module of its batch class.
        Assert.Equal(fullText, Database(Function(oDb) oDb.OpenRecordset("SELECT * FROM BatchDocument WHERE DocID = 610").FieldValueString("OcrConvertedFileName")))
        Assert.Equal({7, 2}, Queue(61))
    End Sub
End Class
