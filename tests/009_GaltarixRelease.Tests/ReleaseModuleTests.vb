Imports System.IO
Imports System.Runtime.InteropServices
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
''' Start) on batches waiting in its queue of a server folder of its own.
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
    End Sub

    Private Shared Function QueueBatch(ByVal id As Integer, ByVal script As String) As String
        Dim folder As String = Path.Combine(s_strServer, "Batches")
        Directory.CreateDirectory(Path.Combine(folder, id.ToString()))
        ' The release setups of the batch class, as the ReleaseLib stand-in keeps them.
        System.IO.File.WriteAllText(Path.Combine(folder, "Invoices.xml"),
            "<BatchClass Name='Invoices'><DocumentClass Name='Invoice'><ReleaseSetup Name='Test script'/></DocumentClass></BatchClass>")
        Dim file As String = Path.Combine(folder, id & ".xml")
        System.IO.File.WriteAllText(file,
            "<Batch ID='" & id & "' Name='Batch " & id & "' Modules='7' QueuePid='7' State='Ready'>" &
            "<BatchClass Name='Invoices' ReleaseScript='" & script & "' File='Invoices.xml'><FormType Name='Invoice' DocumentClass='Invoice'/></BatchClass>" &
            "<Document FormType='Invoice'><Page ImageFile='a.tif'/><Page ImageFile='b.tif'/></Document>" &
            "<Document FormType='Invoice'><Page ImageFile='c.tif'/></Document></Batch>")
        Return file
    End Function

    Private Shared Function RunBatch(ByVal id As Integer) As List(Of String)
        Assert.True(AppStateHolder.Init("/b:" & id & " /nologo", True))
        Dim kc As frmAscent = AppStateHolder.GetMainForm().GetKcControl()
        kc.listLog.Items.Clear()
        kc.Start()
        Return kc.listLog.Items.Cast(Of String)().ToList()
    End Function

    <Fact>
    Public Sub ReleasesEachDocumentThroughTheBatchClassScript()
        Dim file As String = QueueBatch(71, "Galtarix.Release.Tests.RecordingScript")
        RecordingScript.Calls.Clear()

        Dim log As List(Of String) = RunBatch(71)

        Assert.Equal({"OpenScript", "ReleaseDoc 1: 2 pages", "ReleaseDoc 2: 1 pages", "CloseScript"}, RecordingScript.Calls)
        Assert.Contains(log, Function(l) l.EndsWith("Message: KFX_REL_DOC_MESSAGE [0] stored 2"))
        Assert.Contains("State=""Finished""", System.IO.File.ReadAllText(file))
        Assert.Equal(2, log.Where(Function(l) l.Contains("Document released #")).Count())
        Assert.Contains(log, Function(l) l.Contains("Batch opened ""Batch 71"", class ""Invoices"""))
        Assert.Equal("Waiting for batches", ApplicationState.Instance.Status)
    End Sub

    <Fact>
    Public Sub DocumentsOfABatchWithoutScriptAreReportedAndTheBatchStaysInError()
        Dim file As String = QueueBatch(72, "")

        Dim log As List(Of String) = RunBatch(72)

        Assert.Equal(2, log.Where(Function(l) l.Contains("Document error #") AndAlso l.Contains("No release script")).Count())
        Assert.Contains("State=""Error""", System.IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub BatchIdComesFromTheCommandLine()
        Assert.True(AppStateHolder.Init("/nologo -B:42", True))
        Assert.Equal(42, AppStateHolder.GetMainForm().GetKcControl().BatchId)
        Assert.True(AppStateHolder.Init("/nologo /b:99999999999", True))
        Assert.Equal(0, AppStateHolder.GetMainForm().GetKcControl().BatchId)
    End Sub
End Class
