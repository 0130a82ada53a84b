Imports System.IO
Imports Galtarix.FPView
Imports Galtarix.RENLETEC.Configuration
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs the Recognition Server module as 028 hosts it (AppStateHolder.Init,
''' GetMainForm().GetKcControl(), Start) on batches waiting in its queue of a server folder of its own.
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
    End Sub

    Private Shared Function RunBatch(ByVal id As Integer, ByVal documents As String) As List(Of String)
        Dim folder As String = Path.Combine(s_strServer, "Batches")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, id & ".xml"),
            "<Batch ID='" & id & "' Name='Batch " & id & "' Modules='3 6' QueuePid='3' State='Ready'>" &
            "<BatchClass Name='Mail'><FormType Name='Invoice' DocumentClass='Invoices'/>" &
            "<FormType Name='CreditNote' DocumentClass='Invoices' RegisterAllPages='true'/></BatchClass>" &
            documents & "</Batch>")
        Assert.True(AppStateHolder.Init("/b:" & id & " /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.listLog.Items.Clear()
        kc.Start()
        Return kc.listLog.Items.Cast(Of String)().ToList()
    End Function

    <Fact>
    Public Sub IdentifiesEachDocumentAndLogsItsConfidence()
        Dim log As List(Of String) = RunBatch(31,
            "<Document><Page ImageFile='invoice_1.tif'/><Page ImageFile='page_2.tif'/></Document>" &
            "<Document><Page ImageFile='CreditNote_3.tif'/></Document>")

        Assert.Contains(log, Function(l) l.EndsWith("Document identified, class ""Invoices"", form ""Invoice"" ( 50% confidence, 50% difference )"))
        Assert.Contains(log, Function(l) l.EndsWith("Document identified, class ""Invoices"", form ""CreditNote"" ( 100% confidence, 100% difference )"))
        Dim batch As String = File.ReadAllText(Path.Combine(s_strServer, "Batches", "31.xml"))
        Assert.Contains("QueuePid=""6"" State=""Ready""", batch)
        Assert.Contains("FormType=""CreditNote""", batch)
    End Sub

    <Fact>
    Public Sub ADocumentOfNoKnownFormLeavesTheBatchInError()
        Dim log As List(Of String) = RunBatch(32, "<Document><Page ImageFile='scan_1.tif'/></Document>")

        Assert.Contains(log, Function(l) l.EndsWith("Error: Document #1: no form type identified."))
        Assert.Contains("State=""Error""", File.ReadAllText(Path.Combine(s_strServer, "Batches", "32.xml")))
    End Sub
End Class
