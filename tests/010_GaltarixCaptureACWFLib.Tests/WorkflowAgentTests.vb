Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.ACWFLib
Imports Galtarix.Capture.SDK.Workflow
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

''' <summary>A .NET workflow agent as a customer writes one: it sends the batch past Quality Control to Validation.</summary>
<ComVisible(True), ProgId("Galtarix.Tests.SkipQualityControlAgent")>
Public Class SkipQualityControlAgent
    Implements IACWorkflowAgent

    ''' <summary>
    ''' If the planned next module is Quality Control, the agent swaps in the possible module named
    ''' Validation.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As IACWorkflowData) Implements IACWorkflowAgent.ProcessWorkflow
        If oWorkflowData.NextModule.Name = "Quality Control" Then
            oWorkflowData.NextModule = oWorkflowData.PossibleModules.Item("Validation")
        End If
        ' It is written whether or not the route changed; the test reads it back from
        ' BatchCustomStorage for batch 5.
        oWorkflowData.BatchCustomStorageString("Routed") = "Validation"
    End Sub
End Class

''' <summary>An agent that notes how many sites it may route to and the name of the one whose GUID it knows.</summary>
<ComVisible(True), ProgId("Galtarix.Tests.RemoteSiteAgent")>
Public Class RemoteSiteAgent
    Implements IACWorkflowAgent

    Public Sub ProcessWorkflow(ByRef oWorkflowData As IACWorkflowData) Implements IACWorkflowAgent.ProcessWorkflow
        ' The site is looked up by GUID. The test expects "2 Branch", so the count includes the
        ' primary site as well.
        Dim oSites As IACWorkflowSites = oWorkflowData.AvailableRemoteSites
        oWorkflowData.BatchCustomStorageString("Sites") = oSites.Count & " " & oSites.Item("{8F0C3A52-6B1D-4E7A-9C21-3D5E7F901A2B}").Name
    End Sub
End Class

' The tests work on the system database of a server folder that the registry names (HKCU ServerPath).
Public Class WorkflowAgentTests
    Implements IDisposable

    ''' <summary>
    ''' Named with a new GUID once per run, so the folder cannot meet a leftover one. It is shared
    ''' by all tests of the class.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "acwflib-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured before the constructor overwrites the setting, so Dispose can put it back.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_oDatabase As KdoDatabase

    ''' <summary>
    ''' xUnit creates one instance per test and disposes it afterwards. ServerPath is therefore set
    ''' before Create, which gives each test a fresh database in that folder.
    ''' </summary>
    Public Sub New()
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        m_oDatabase = New KdoDatabaseClass()
        m_oDatabase.Create()
        ' A batch class with the queues Scan, Quality Control, Validation, Export, and one batch of it.
        Insert("BatchDef", "BatchDefID", 7, "Name", "Invoices")
        ' The Validation and Export queues have UniqueIDs that differ from their names, while the
        ' agent picks Validation by name.
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 1, "ProcessID", 1, "Name", "Scan", "UniqueID", "Scan")
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 2, "ProcessID", 2, "Name", "Quality Control", "UniqueID", "Quality Control")
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 3, "ProcessID", 4, "Name", "Validation", "UniqueID", "Index")
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 4, "ProcessID", 7, "Name", "Export", "UniqueID", "Release")
        ' ExternalBatchID 5 is the batch ID that RunAgents hands to the controller.
        Insert("BatchCatalog", "ExternalBatchID", 5, "BatchName", "Monday", "BatchDefID", 7, "BatchGUID", "{B5}")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oDatabase.Close()
        ' An empty previous value means none was set, so it is deleted; ?. skips the call when the
        ' key is absent.
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>
    ''' Arguments alternate field name and value, so the list must have an even length.
    ''' </summary>
    Private Sub Insert(ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Dim oRecordset As KdoRecordset = m_oDatabase.OpenTable(strTable)
        oRecordset.AddNew()
        For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
            oRecordset.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
        Next
        oRecordset.Update()
        oRecordset.Close()
    End Sub

    ''' <summary>Scan has finished the batch: it is Ready for queue 2 (Quality Control) when the agents run.</summary>
    Private Sub RunAgents(ByRef lNextState As Integer, ByRef lNextQueue As Integer, ByRef lNextProcess As Integer, ByRef lErrorCode As Integer, ByRef strErrorText As String)
        Dim strSiteGuid As String = "", strSiteName As String = "", lBatchType As Integer = 0
        ' The next-state, queue and process values go in describing the route to queue 2 and come
        ' back as the controller's decision.
        lNextState = 2 : lNextQueue = 2 : lNextProcess = 2
        Using oController As New ACWorkflowController()
            ' Batch 5 is the one inserted by the constructor; Using disposes the controller after
            ' the agents run.
            oController.InvokeWorkflowAgents_v3(m_oDatabase, 5, True, 1, False, lNextState, lNextQueue, lNextProcess,
                                                strSiteGuid, strSiteName, lBatchType, lErrorCode, strErrorText, Nothing, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub DotNetAgent_SetsTheNextModule()
        Insert("AsnWorkflowAgent", "BatchDefID", 7, "Sequence", 1, "Name", "Skip QC", "WorkflowAgentProgID", "Galtarix.Tests.SkipQualityControlAgent")
        Dim lNextState, lNextQueue, lNextProcess, lErrorCode As Integer, strErrorText As String = ""
        RunAgents(lNextState, lNextQueue, lNextProcess, lErrorCode, strErrorText)

        Assert.Equal("", strErrorText)
        ' Traced, queue 2 is Quality Control, the agent switches to Validation, and that is
        ' Sequence 3 with ProcessID 4, while the state stays 2.
        Assert.Equal(2, lNextState)
        Assert.Equal(3, lNextQueue)
        Assert.Equal(4, lNextProcess)
        Dim oStorage As KdoRecordset = m_oDatabase.OpenRecordset("SELECT Value FROM BatchCustomStorage WHERE BatchID = 5")
        Assert.Equal("Validation", oStorage.FieldValueString("Value"))
    End Sub

    <Fact>
    Public Sub Agent_CountsTheSitesAndFindsOneByItsGuid()
        ' Two sites are set up, and the agent finds Branch by its GUID among them.
        Insert("AcisCSite", "SiteGUID", "{5C0E6F1A-2B7D-4E39-9A41-7D2F0C8B1E63}", "SiteName", "Central Site", "PrimarySite", True)
        Insert("AcisCSite", "SiteGUID", "{8F0C3A52-6B1D-4E7A-9C21-3D5E7F901A2B}", "SiteName", "Branch")
        Insert("AsnWorkflowAgent", "BatchDefID", 7, "Sequence", 1, "Name", "Sites", "WorkflowAgentProgID", "Galtarix.Tests.RemoteSiteAgent")
        Dim lNextState, lNextQueue, lNextProcess, lErrorCode As Integer, strErrorText As String = ""
        RunAgents(lNextState, lNextQueue, lNextProcess, lErrorCode, strErrorText)

        Assert.Equal("", strErrorText)
        Assert.Equal("2 Branch", m_oDatabase.OpenRecordset("SELECT Value FROM BatchCustomStorage WHERE BatchID = 5").FieldValueString("Value"))
    End Sub

    <Fact>
    Public Sub AgentThatCannotLoad_PutsTheBatchInError_UnlessItMaySkip()
        ' With the skip flag set, the unloadable agent is passed over and the route stays at state
        ' 2, queue 2.
        Insert("AsnWorkflowAgent", "BatchDefID", 7, "Sequence", 1, "Name", "Missing", "WorkflowAgentProgID", "Galtarix.Tests.NoSuchAgent", "WorkflowAgentSkipIfCantLoad", True)
        Dim lNextState, lNextQueue, lNextProcess, lErrorCode As Integer, strErrorText As String = ""
        RunAgents(lNextState, lNextQueue, lNextProcess, lErrorCode, strErrorText)
        Assert.Equal(2, lNextState)
        Assert.Equal(2, lNextQueue)

        ' Clearing the flag on the same row makes the load failure set state 32 and error 12000,
        ' and the error text names the agent.
        m_oDatabase.Execute("UPDATE AsnWorkflowAgent SET WorkflowAgentSkipIfCantLoad = false")
        RunAgents(lNextState, lNextQueue, lNextProcess, lErrorCode, strErrorText)
        Assert.Equal(32, lNextState)
        Assert.Equal(12000, lErrorCode)
        Assert.Contains("""Missing.""", strErrorText)
    End Sub
End Class
