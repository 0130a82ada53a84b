Imports System.IO
Imports Galtarix.OcrFullText
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.UnattendedModules
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Runs the OCR Full Text module as 028 hosts it (AppStateHolder.Init, GetMainForm().GetKcControl(),
''' Start) on a batch waiting in its queue of a server folder of its own.
''' </summary>
Public Class OcrFullTextModuleTests
    Private Shared ReadOnly s_strServer As String = Path.Combine(Path.GetTempPath(), "OcrFullTextModuleTests")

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

    Private Shared Function QueueBatch(ByVal id As Integer, ByVal documents As String) As String
        Dim folder As String = Path.Combine(s_strServer, "Batches")
        Dim batchFile As String = Path.Combine(folder, id & ".xml")
        Directory.CreateDirectory(Path.Combine(folder, id.ToString()))
        File.WriteAllText(batchFile,
            "<Batch ID='" & id & "' Name='Batch " & id & "' Modules='6 7' QueuePid='6' State='Ready'>" &
            "<BatchClass Name='Invoices'><FormType Name='Invoice' DocumentClass='Invoice'/></BatchClass>" &
            documents & "</Batch>")
        Return batchFile
    End Function

    <Fact>
    Public Sub WithoutABatchIdEveryWaitingBatchIsConverted()
        Dim first As String = QueueBatch(62, "")
        Dim second As String = QueueBatch(63, "")

        Assert.True(AppStateHolder.Init("/nologo /wait:3600", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        ' Outside a service the batches are processed on the control's thread, which needs its window.
        Assert.NotEqual(IntPtr.Zero, kc.Handle)
        kc.Start()

        Assert.Contains("QueuePid=""7"" State=""Ready""", File.ReadAllText(first))
        Assert.Contains("QueuePid=""7"" State=""Ready""", File.ReadAllText(second))
    End Sub

    <Fact>
    Public Sub ConvertsEveryPageAndLogsEachDocumentsConfidence()
        Dim folder As String = Path.Combine(s_strServer, "Batches")
        Dim images As String = Path.Combine(folder, "61")
        Directory.CreateDirectory(images)
        For Each name As String In {"a", "b", "c"}
            File.WriteAllText(Path.Combine(images, name & ".tif"), "")
        Next
        File.WriteAllText(Path.Combine(images, "a.txt"), "INVOICE 4711")
        File.WriteAllText(Path.Combine(images, "b.txt"), "Total 120")
        ' One unreadable character of four: 75 %.
        File.WriteAllText(Path.Combine(images, "c.txt"), "AB" & ChrW(&HFFFD) & "C")
        Dim batchFile As String = QueueBatch(61,
            "<Document FormType='Invoice'><Page ImageFile='a.tif'/><Page ImageFile='b.tif'/></Document>" &
            "<Document FormType='Invoice'><Page ImageFile='c.tif'/></Document>")

        Assert.True(AppStateHolder.Init("/b:61 /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.Start()

        Dim log As List(Of String) = kc.listLog.Items.Cast(Of String)().ToList()
        Assert.Contains(log, Function(l) l.EndsWith("Document converted ( 100% confidence  )"))
        Assert.Contains(log, Function(l) l.EndsWith("Document converted ( 75% confidence  )"))
        Assert.Equal("INVOICE 4711" & Environment.NewLine & "Total 120" & Environment.NewLine,
                     File.ReadAllText(Path.Combine(images, "FullText", "1.txt")))
        ' Done here, the batch waits for the next module of its batch class.
        Assert.Contains("QueuePid=""7"" State=""Ready""", File.ReadAllText(batchFile))
    End Sub
End Class
