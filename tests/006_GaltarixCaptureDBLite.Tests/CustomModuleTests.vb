Imports System.IO
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.SDK.CustomModule
Imports Galtarix.Capture.DBLite
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.Capture.SDK.Workflow
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports Xunit

''' <summary>A workflow agent that sends the batches bound for Export back to Scan.</summary>
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("Galtarix.Tests.BackToScanAgent")>
Public Class BackToScanAgent
    Implements IACWorkflowAgent

    ''' <summary>
    ''' Routes only batches whose next module is named Export; any other routing is left as it was.
    ''' The replacement module is looked up by name in PossibleModules. CheckOneBatch registers this
    ''' agent by its ProgId, and the theory below expects the batch to end at process 1, which the
    ''' constructor gives to Scan.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As IACWorkflowData) Implements IACWorkflowAgent.ProcessWorkflow
        If oWorkflowData.NextModule.Name = "Export" Then oWorkflowData.NextModule = oWorkflowData.PossibleModules.Item("Scan")
    End Sub
End Class

''' <summary>A COM workflow agent (given the workflow data late-bound) that sends the batches bound for Export back to Scan.</summary>
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("Galtarix.Tests.ComBackToScanAgent")>
Public Class ComBackToScanAgent
    Implements Galtarix.Capture.ACWFLib.Interop._IACWorkflowAgent

    ''' <summary>
    ''' Because oWorkflowData is typed Object, NextModule, Name and PossibleModules are resolved
    ''' late-bound at run time. A misspelt member therefore fails only when the call is made, not at
    ''' compile time. The routing rule is the same as in BackToScanAgent, so both rows of the theory
    ''' expect the same result.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As Object) Implements Galtarix.Capture.ACWFLib.Interop._IACWorkflowAgent.ProcessWorkflow
        If oWorkflowData.NextModule.Name = "Export" Then oWorkflowData.NextModule = oWorkflowData.PossibleModules.Item("Scan")
    End Sub
End Class

''' <summary>A workflow agent that puts the batches bound for Export in error.</summary>
<Runtime.InteropServices.ComVisible(True), Runtime.InteropServices.ProgId("Galtarix.Tests.NoExportAgent")>
Public Class NoExportAgent
    Implements IACWorkflowAgent

    ''' <summary>
    ''' Leaves NextModule pointing at Export and changes only the state and the error text. The test
    ''' that uses this agent expects the batch to be in error with this exact text, waiting in
    ''' process 2.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As IACWorkflowData) Implements IACWorkflowAgent.ProcessWorkflow
        If oWorkflowData.NextModule.Name = "Export" Then
            ' The state is looked up by name in PossibleStates, the same way the other agents look
            ' up modules.
            oWorkflowData.NextState = oWorkflowData.PossibleStates.Item("Error")
            oWorkflowData.ErrorText = "No vendor number"
        End If
    End Sub
End Class

' A custom module's calls through the SDK contracts, on the database of a server folder that the
' registry names (HKCU ServerPath) and the published batch classes that AbsDBPublished names; the
' tests share both, so they share one class.
Public Class CustomModuleTests
    Implements IDisposable

    ''' <summary>
    ''' Ties the Processes row, the second BatchDefQueue step and every ProcessID assertion
    ''' together. LogIn validates as Invoice.Checker, the UniqueID of that row, so its sessions
    ''' report 100.
    ''' </summary>
    Private Const cm_nProcessID As Integer = 100
    ''' <summary>
    ''' Shared, so every test in the class uses the same folder path. Each test's constructor
    ''' creates the folder and Dispose deletes it, so no test sees another test's files. The "N"
    ''' format gives the GUID as 32 hex digits with no hyphens.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "dblite-" & Guid.NewGuid().ToString("N"))
    ' The repository, whose setup step ships the configuration file.
    Private Shared ReadOnly sm_strRepository As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    ''' <summary>
    ''' Instance field initializers run before the constructor body overwrites ServerPath, so this
    ''' holds the user's earlier value. Dispose treats an empty string as "no earlier value" and
    ''' deletes the setting instead of restoring it.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    ''' <summary>
    ''' The null-conditional call yields Nothing when the HKLM key is missing. Nothing here means
    ''' the constructor sets ExePath and Dispose removes it; an existing value is never touched.
    ''' </summary>
    Private ReadOnly m_oPreviousExePath As Object = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM)?.GetValue("ExePath")
    Private ReadOnly m_oDatabase As KdoDatabase

    ''' <summary>
    ''' The registry setting, the configuration copy and the AbsDBPublished variable are all in
    ''' place before the database is created. The rows inserted afterwards give batch class 7 three
    ''' queues: Scan (process 1), the custom module (100) and Export (7).
    ''' </summary>
    Public Sub New()
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        ' The program folder, where 010 finds the COM agents' interop library.
        If m_oPreviousExePath Is Nothing Then AscentInfo.SetRegistrySetting("ExePath", AppDomain.CurrentDomain.BaseDirectory, False)
        ' CreateDirectory also creates the server folder itself, and it does not fail if the
        ' folder already exists.
        Directory.CreateDirectory(Path.Combine(sm_strServer, "Config"))
        ' File.Copy without overwrite throws if the target exists. That cannot happen here,
        ' because Dispose deletes the whole folder after each test. The source must exist below
        ' sm_strRepository.
        File.Copy(Path.Combine(sm_strRepository, "setup", "Config", "ACConfig.xml"), Path.Combine(sm_strServer, "Config", "ACConfig.xml"))
        Dim strPublished As String = Path.Combine(sm_strServer, "Published.xml")
        ' Publishes one class, Invoices, with ID 7, matching the BatchDefID of the queue rows. Its
        ' one batch field, Region, is what the tests fill and filter on.
        File.WriteAllText(strPublished, "<Published><BatchClass Name=""Invoices"" ID=""7"" LastPublished=""2024-01-01""><BatchField Name=""Region"" /></BatchClass></Published>")
        ' This is a process-wide variable, so the module processes started without the shell in
        ' the concurrency test inherit it.
        Environment.SetEnvironmentVariable("AbsDBPublished", strPublished)
        m_oDatabase = New KdoDatabaseClass()
        m_oDatabase.Create()
        ' This row makes process 100 a custom module findable by the UniqueID that LogIn
        ' validates.
        Insert("Processes", "ProcessID", cm_nProcessID, "Name", "Invoice Checker", "UniqueID", "Invoice.Checker", "Custom", True)
        ' The batches of the class go from scan to the custom module and on to export.
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 1, "ProcessID", 1, "Name", "Scan")
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 2, "ProcessID", cm_nProcessID, "Name", "Invoice Checker")
        ' Export's process is 7; the tests count batches at ProcessID 7 as exported.
        Insert("BatchDefQueue", "BatchDefID", 7, "Sequence", 3, "ProcessID", 7, "Name", "Export")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The database is closed before the registry is restored and the folder is deleted.
        m_oDatabase.Close()
        ' Restores ServerPath, or removes it when there was none. DeleteValue with False does not
        ' throw if the value is already gone.
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        If m_oPreviousExePath Is Nothing Then Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, True)?.DeleteValue("ExePath", False)
        ' A recursive delete, so the copied configuration, Published.xml and anything else under
        ' the folder go with it.
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>
    ''' aNamesAndValues alternates field name and value. For example, "ProcessID", 100, "Name",
    ''' "Scan" sets ProcessID = 100 when i = 0 and Name = "Scan" when i = 2. An odd count makes
    ''' aNamesAndValues(i + 1) run past the end and throw.
    ''' </summary>
    Private Sub Insert(ByVal strTable As String, ParamArray aNamesAndValues() As Object)
        Dim oRecordset As KdoRecordset = m_oDatabase.OpenTable(strTable)
        oRecordset.AddNew()
        For i As Integer = 0 To aNamesAndValues.Length - 1 Step 2
            oRecordset.FieldValue(aNamesAndValues(i)) = aNamesAndValues(i + 1)
        Next
        ' Update writes the new record; without it the AddNew would not be stored.
        oRecordset.Update()
        oRecordset.Close()
    End Sub

    ''' <summary>
    ''' Logs in as the custom module of process 100. The caller owns the returned login and disposes
    ''' it, which every caller does with Using.
    ''' </summary>
    Private Function LogIn() As ILogin2
        Dim oLogin As ILogin2 = New Login2()
        oLogin.Login()
        oLogin.ValidateUser("Invoice.Checker", False)
        Return oLogin
    End Function

    <Fact>
    Public Sub Login_GivesTheRuntimeSessionOfTheModulesProcess()
        Using oLogin As ILogin2 = LogIn()
            Assert.Equal(cm_nProcessID, oLogin.ProcessID)
            Assert.Equal(cm_nProcessID, oLogin.RuntimeSession.ProcessID)
            ' RuntimeSession hands back the same object on each read, not a new session.
            Assert.Same(oLogin.RuntimeSession, oLogin.RuntimeSession)
            ' With user profiles on, a wrong password is refused.
            m_oDatabase.Execute("UPDATE BatchCatalogSettings SET EnableUserProfiles = 1")
            Assert.Throws(Of LoginException)(Sub() oLogin.ValidateUser2("Nobody", "wrong"))
        End Using
    End Sub

    <Fact>
    Public Sub Login_OfAnUnknownModule_GivesNoRuntimeSession()
        Using oLogin As ILogin2 = New Login2()
            oLogin.Login()
            ' Validation of a module UniqueID that no Processes row holds must fail. Any exception
            ' type is accepted.
            Assert.ThrowsAny(Of Exception)(Sub() oLogin.ValidateUser("No.Such.Module", False))
            ' A Function lambda is used because reading a property needs an expression. After the
            ' failed validation the read must throw LoginException.
            Assert.Throws(Of LoginException)(Function() oLogin.RuntimeSession)
        End Using
    End Sub
    <Fact>
    Public Sub BatchAvailable_IsRaisedForABatchWaitingInTheQueue()
        Using oLogin As ILogin2 = LogIn()
            Dim oSignal As New Threading.ManualResetEvent(False)
            AddHandler oLogin.RuntimeSession.BatchAvailable, Sub() oSignal.Set()
            ' The queue of process 100 is still empty, so no BatchAvailable may arrive within 1.5
            ' s.
            Assert.False(oSignal.WaitOne(1500))
            ' A Ready batch of class 7 placed directly in process 100's queue; the event must then
            ' fire within 5 s.
            Insert("BatchCatalog", "BatchName", "Waiting", "ClassName", "Invoices", "BatchDefID", 7, "ProcessID", cm_nProcessID, "State", CInt(KfxDbState.KfxDbBatchReady), "CreationDate", Date.Now)
            Assert.True(oSignal.WaitOne(5000))
        End Using
    End Sub

    <Fact>
    Public Sub ComLogin_MadeByProgId_RaisesBatchAvailable()
        ' CreateObject finds the class by its registered ProgId and returns it late-bound, then it
        ' is assigned to the interface type. Nothing disposes this login; Logout at the end ends
        ' it.
        Dim oLogin As Galtarix.Capture.DBLiteCom.ILogin2 = CreateObject("Galtarix.DBLite.Login2")
        oLogin.Login()
        oLogin.ValidateUser("Invoice.Checker", False)
        Dim oSession As Galtarix.Capture.DBLiteCom.RuntimeSession = oLogin.RuntimeSession
        Assert.Equal(cm_nProcessID, oSession.ProcessID)
        Dim oSignal As New Threading.ManualResetEvent(False)
        AddHandler oSession.BatchAvailable, Sub() oSignal.Set()
        Insert("BatchCatalog", "BatchName", "Waiting", "ClassName", "Invoices", "BatchDefID", 7, "ProcessID", cm_nProcessID, "State", CInt(KfxDbState.KfxDbBatchReady), "CreationDate", Date.Now)
        Assert.True(oSignal.WaitOne(5000))
        oLogin.Logout()
    End Sub

    <Fact>
    Public Sub IdleMonitor_RaisesTheSessionTimeOut()
        Using oMonitor As New MonitorMgr()
            Dim oSignal As New Threading.ManualResetEvent(False)
            Dim nExpire As Integer = -1
            ' The lambda captures nExpire, so the value set on the monitor's event is visible
            ' after WaitOne returns. Setting Processed marks the time-out as handled.
            AddHandler oMonitor.OnSessionTimeOut, Sub(e As TimeoutEventArg)
                                                      nExpire = e.Expire
                                                      e.Processed = True
                                                      oSignal.Set()
                                                  End Sub
            oMonitor.StartMonitor(1)
            Assert.True(oSignal.WaitOne(10000))
            oMonitor.EndMonitor()
            ' Read only after EndMonitor, so no later event can change nExpire between the stop
            ' and the check.
            Assert.Equal(2, nExpire)
        End Using
    End Sub
    <Fact>
    Public Sub Batches_AreMadeFilledAndMovedThroughTheQueues()
        ' Scan makes two batches: the first, with a batch field and a document, goes on to the
        ' custom module; the second stays in the scan queue until scan takes it up again.
        Dim oScan As ILogin2 = New Login2()
        oScan.Login()
        oScan.ValidateUser("Scan", False)
        ' BatchCreate takes the published class name, the batch name and, as every call in these
        ' tests passes, 1.
        Dim oBatch As IBatch = oScan.RuntimeSession.BatchCreate("Invoices", "Monday", 1)
        Dim oTree As Galtarix.Capture.SDK.Data.IACDataElement = oBatch.ExtractRuntimeACDataElement(0).FindChildElementByName("Batch")
        ' Fills Region, the one batch field Published.xml gives Invoices, on Monday's runtime data
        ' before it is closed.
        oTree.FindChildElementByName("BatchFields").FindChildElementByAttribute("BatchField", "Name", "Region")("Value") = "North"
        oTree.FindChildElementByName("Documents").CreateChildElement("Document")
        oBatch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        ' Closed with QueueSame, so Tuesday stays in Scan. The next NextBatchGet(1) therefore
        ' returns Tuesday, and the one after it returns Nothing because Monday has already left
        ' the queue.
        oScan.RuntimeSession.BatchCreate("Invoices", "Tuesday", 1).BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueSame, 0, "")
        Dim oNext As IBatch = oScan.RuntimeSession.NextBatchGet(1)
        Assert.Equal("Tuesday", oNext.Name)
        Assert.Null(oScan.RuntimeSession.NextBatchGet(1))
        oNext.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        oScan.Logout()

        Using oLogin As ILogin2 = LogIn()
            Dim oSession As IRuntimeSession = oLogin.RuntimeSession
            ' The filter flags are combined with Or, so only batches of process 100 that are also
            ' Ready count. That is Monday, plus Tuesday once it has been closed on.
            Dim oQueue As IBatchCollection = oSession.get_BatchCollection(KfxDbFilter.KfxDbFilterOnProcess Or KfxDbFilter.KfxDbFilterOnStates, cm_nProcessID, KfxDbState.KfxDbBatchReady)
            Assert.Equal(2, oQueue.Count)
            Assert.Equal(1, oQueue("Monday").DocumentCount)
            ' Collections here are indexed from 1, so (1) is the first and only field name.
            Assert.Equal("Region", oSession.get_BatchFieldNamesCollection()(1))
            Assert.True(oSession.SetBatchFilter("<Filter><BatchField Name=""Region"" Value=""North"" /></Filter>"))
            ' Only Monday had Region set to North, so the filtered collection's first item is
            ' Monday.
            Assert.Equal("Monday", oSession.get_BatchCollectionFiltered()(1).Name)
        End Using
    End Sub
    <Fact>
    Public Sub CustomModule_OpensTheNextFilteredOrNamedBatch_AndClosesItOnOrIntoQualityControl()
        Dim oScan As ILogin2 = New Login2()
        oScan.Login()
        oScan.ValidateUser("Scan", False)
        For Each strName As String In {"Monday", "Tuesday", "Wednesday"}
            Dim oNew As IBatch = oScan.RuntimeSession.BatchCreate("Invoices", strName, 1)
            ' Only Tuesday gets North; Monday and Wednesday get South. That gives the filter
            ' exactly one match.
            oNew.ExtractRuntimeACDataElement(0).FindChildElementByName("Batch").FindChildElementByName("BatchFields").FindChildElementByAttribute("BatchField", "Name", "Region")("Value") = If(strName = "Tuesday", "North", "South")
            oNew.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        Next
        oScan.Logout()

        Using oLogin As ILogin2 = LogIn()
            Dim oSession As IRuntimeSession = oLogin.RuntimeSession
            Assert.True(oSession.SetBatchFilter("<Filter><BatchField Name=""Region"" Value=""North"" /></Filter>"))
            Dim oBatch As IBatch = oSession.NextBatchFilteredGet()
            Assert.Equal("Tuesday", oBatch.Name)
            oBatch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
            ' Tuesday has moved on to Export and the others are South, so the filtered get finds
            ' nothing.
            Assert.Null(oSession.NextBatchFilteredGet())
            oBatch = oSession.NextBatchGet(cm_nProcessID)
            Dim strFirst As String = oBatch.Name
            ' Closing into the exception queue with an error moves this batch out of process 100.
            ' The assertions at the end find it in process 2.
            oBatch.BatchClose(KfxDbState.KfxDbBatchError, KfxDbQueue.KfxDbQueueException, 1, "Unreadable")
            ' With one batch gone to Export and one in error, the batch at index 1 is the only one
            ' left in process 100. BatchOpen then opens it by its ID.
            Dim nLast As Integer = oSession.get_BatchCollection(KfxDbFilter.KfxDbFilterOnProcess, cm_nProcessID)(1).BatchId
            oBatch = oSession.BatchOpen(nLast, cm_nProcessID)
            Assert.NotEqual(strFirst, oBatch.Name)
            oBatch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
            ' Two batches went on to export, the one with the error to quality control.
            Assert.Equal(2, oSession.get_BatchCollection(KfxDbFilter.KfxDbFilterOnProcess, 7).Count)
            Assert.Equal(strFirst, oSession.get_BatchCollection(KfxDbFilter.KfxDbFilterOnProcess, 2)(1).Name)
        End Using
    End Sub

    <Fact>
    Public Sub ModuleProcessesStartedAtOnce_TakeOneBatchEach_AndCloseEachToExportOnce()
        Dim oScan As ILogin2 = New Login2()
        oScan.Login()
        oScan.ValidateUser("Scan", False)
        For n As Integer = 1 To 8
            oScan.RuntimeSession.BatchCreate("Invoices", "Batch " & n, 1).BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        Next
        oScan.Logout()
        ' The modules find the server folder in the registry.
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU).Flush()
        Dim oModules As New List(Of Diagnostics.Process)
        For n As Integer = 1 To 8
            ' Each child runs the example module under mono. Its arguments are the process name,
            ' the Invoice.Checker UniqueID and its own number from 1 to 8. All eight start before
            ' any is awaited, so they compete for the same queue.
            oModules.Add(Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CustomModuleExample.exe") & """ process Invoice.Checker Number " & n) With {.UseShellExecute = False}))
        Next
        ' Each process must end within two minutes with exit code 0; a timeout or a nonzero code
        ' fails the test.
        Assert.All(oModules, Sub(m) Assert.True(m.WaitForExit(120000) AndAlso m.ExitCode = 0))
        ' Counts batches at Export's process 7 in state 2; the eight batches from Scan must all be
        ' there.
        Assert.Equal(8, m_oDatabase.OpenRecordset("SELECT ExternalBatchID FROM BatchCatalog WHERE ProcessID = 7 AND State = 2").RowCount)
    End Sub

    ''' <summary>Scan makes a batch of Invoices and closes it on to the custom module, which takes it up and closes it on.</summary>
    Private Function CheckOneBatch(ByVal strAgentProgId As String) As KdoRecordset
        ' Names class 7 and binds one workflow agent to it by ProgId. Closing a batch of that
        ' class then runs that agent.
        Insert("BatchDef", "BatchDefID", 7, "Name", "Invoices")
        Insert("AsnWorkflowAgent", "BatchDefID", 7, "Sequence", 1, "Name", "Agent", "WorkflowAgentProgID", strAgentProgId)
        Dim oScan As ILogin2 = New Login2()
        oScan.Login()
        oScan.ValidateUser("Scan", False)
        oScan.RuntimeSession.BatchCreate("Invoices", "Monday", 1).BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        oScan.Logout()
        Using oLogin As ILogin2 = LogIn()
            Dim oBatch As IBatch = oLogin.RuntimeSession.NextBatchGet(cm_nProcessID)
            Dim nBatchID As Integer = oBatch.BatchId
            ' This close runs the agent, which may change where the batch goes and its state.
            oBatch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
            ' The query runs before the Using ends, so the caller still gets the row after the
            ' login is disposed. Batches are matched by ExternalBatchID, the ID the module saw.
            Return m_oDatabase.OpenRecordset("SELECT * FROM BatchCatalog WHERE ExternalBatchID = " & nBatchID)
        End Using
    End Function

    <Theory>
    <InlineData("Galtarix.Tests.BackToScanAgent")>
    <InlineData("Galtarix.Tests.ComBackToScanAgent")>
    Public Sub BatchClose_RunsTheWorkflowAgent_AndTheBatchGoesToTheQueueItChose(ByVal strAgentProgId As String)
        Dim oRow As KdoRecordset = CheckOneBatch(strAgentProgId)
        ' Process 1 is Scan, so the agent's redirect overrode the Export step of the queue order.
        Assert.Equal(1, oRow.FieldValueLong("ProcessID"))
        Assert.Equal(CInt(KfxDbState.KfxDbBatchReady), oRow.FieldValueLong("State"))
    End Sub

    <Fact>
    Public Sub BatchClose_WithAWorkflowAgentThatSetsAnError_PutsTheBatchInErrorWithTheAgentsText()
        Dim oRow As KdoRecordset = CheckOneBatch("Galtarix.Tests.NoExportAgent")
        Assert.Equal(CInt(KfxDbState.KfxDbBatchError), oRow.FieldValueLong("State"))
        Assert.Equal("No vendor number", oRow.FieldValueString("ErrorText"))
        ' A batch in error waits in Quality Control.
        Assert.Equal(2, oRow.FieldValueLong("ProcessID"))
    End Sub

    <Fact>
    Public Sub BatchClassPublishedThroughAdministration_IsListedAndItsBatchesGoThroughItsQueues()
        Using oAdmin As New Admin.AdminLogin
            Dim oApp As Admin.IAdminApplication = oAdmin.Login("Admin", "")
            oApp.CreateFieldType("Text")
            oApp.CreateDocumentClass("Letter")
            Dim oDoc As Admin.DocumentClass = CType(CType(oApp.DocumentClasses, Admin.DocumentClasses)("Letter"), Admin.DocumentClass)
            oDoc.CreateFormType("Letter Form")
            oApp.CreateBatchClass("Letters")
            Dim oClass As Admin.BatchClass = CType(CType(oApp.BatchClasses, Admin.BatchClasses)("Letters"), Admin.BatchClass)
            oClass.InsertDocumentClass(CType(oDoc, Admin.IDocumentClass))
            oClass.CreateBatchField("Sender", CType(oApp.FieldTypes, Admin.FieldTypes)("Text"))
            ' Queues are assigned in order, so Scan comes first and Invoice Checker (process 100)
            ' second. Closing a Letters batch with QueueNext therefore lands it at the custom
            ' module.
            oClass.AssignQueueDefaultOrder(CType(oApp.Queues, Admin.Queues)("Scan"))
            oClass.AssignQueueDefaultOrder(CType(oApp.Queues, Admin.Queues)("Invoice Checker"))
            oClass.Publish()
        End Using

        Dim oScan As ILogin2 = New Login2()
        oScan.Login()
        oScan.ValidateUser("Scan", False)
        Dim oNames As New List(Of String)
        For Each oClass As IPublishedBatchClass In oScan.RuntimeSession.PublishedBatchClassCollection(False)
            oNames.Add(oClass.Name)
        Next
        ' Invoices comes from Published.xml and Letters from the Publish call above. The list is
        ' sorted so the collection's own order does not matter.
        Assert.Equal({"Invoices", "Letters"}, oNames.OrderBy(Function(n) n))
        ' A module finds a published batch class by its name.
        Assert.Equal("Letters", oScan.RuntimeSession.PublishedBatchClassCollection(False).Item("Letters").Name)
        Dim oBatch As IBatch = oScan.RuntimeSession.BatchCreate("Letters", "Post", 1)
        oBatch.ExtractRuntimeACDataElement(0).FindChildElementByName("Batch").FindChildElementByName("BatchFields").FindChildElementByAttribute("BatchField", "Name", "Sender")("Value") = "Bank"
        oBatch.BatchClose(KfxDbState.KfxDbBatchReady, KfxDbQueue.KfxDbQueueNext, 0, "")
        oScan.Logout()

        Using oLogin As ILogin2 = LogIn()
            Assert.Equal("Post", oLogin.RuntimeSession.get_BatchCollection(KfxDbFilter.KfxDbFilterOnProcess, cm_nProcessID)(1).Name)
            ' Sender was set to Bank on Post, so the filter on it matches that batch.
            Assert.True(oLogin.RuntimeSession.SetBatchFilter("<Filter><BatchField Name=""Sender"" Value=""Bank"" /></Filter>"))
            Assert.Equal("Post", oLogin.RuntimeSession.get_BatchCollectionFiltered()(1).Name)
        End Using
    End Sub
End Class
