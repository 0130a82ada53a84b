Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.CaptureModule.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports Xunit

''' <summary>A workflow agent that sends the batches bound for Validation on to Export.</summary>
<ComVisible(True), ProgId("Galtarix.Tests.SkipValidationAgent")>
Public Class SkipValidationAgent
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent

    ''' <summary>
    ''' The agent changes the next module only when it is Validation and leaves every other route as
    ''' it is.
    ''' </summary>
    Public Sub ProcessWorkflow(ByRef oWorkflowData As Galtarix.Capture.SDK.Workflow.IACWorkflowData) Implements Galtarix.Capture.SDK.Workflow.IACWorkflowAgent.ProcessWorkflow
        ' Item("Export") must be among the possible modules, which holds when the batch class
        ' includes the Export queue, as in CloseBatchRunsTheBatchClassWorkflowAgent.
        If oWorkflowData.NextModule.Name = "Validation" Then oWorkflowData.NextModule = oWorkflowData.PossibleModules.Item("Export")
    End Sub
End Class

' The tests work on the suite's database of a server folder that the registry names (HKCU ServerPath).
Public Class ImportLoginTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so all tests of one run use the same temp server folder, and the GUID keeps separate
    ''' runs apart.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "importlogin-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read when the instance is built, before the constructor overwrites it; an empty string means
    ''' there was no earlier value.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)

    Public Sub New()
        ' ServerPath is set before any login opens the database, so the logins in the tests use
        ' this folder.
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        Directory.CreateDirectory(sm_strServer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' An empty earlier value makes Dispose delete the value instead of setting it to "", and
        ' ?. skips the delete when the key is missing.
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        ' Deletes the folder and everything under it.
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>Publishes a batch class "Invoices" style: one document class with the index field Number, through the queues named.</summary>
    Private Shared Function PublishBatchClass(ParamArray astrQueues() As String) As String
        ' The GUID name keeps the classes of separate tests apart in the shared database.
        Dim strName As String = "Import" & Guid.NewGuid().ToString("N")
        Using oLogin As New Admin.AdminLogin
            Dim oApp As Admin.IAdminApplication = oLogin.Login("Admin", "")
            oApp.CreateFieldType(strName & "Text")
            oApp.CreateDocumentClass(strName & "Doc")
            Dim oDoc As Admin.DocumentClass = CType(CType(oApp.DocumentClasses, Admin.DocumentClasses)(strName & "Doc"), Admin.DocumentClass)
            oDoc.CreateIndexField("Number", CType(oApp.FieldTypes, Admin.FieldTypes)(strName & "Text"))
            oDoc.CreateFormType(strName & "Form")
            oApp.CreateBatchClass(strName)
            Dim oClass As Admin.BatchClass = CType(CType(oApp.BatchClasses, Admin.BatchClasses)(strName), Admin.BatchClass)
            oClass.InsertDocumentClass(CType(oDoc, Admin.IDocumentClass))
            ' Queues are assigned in the order given; with no arguments none are assigned, and the
            ' class is published without them.
            For Each strQueue As String In astrQueues
                oClass.AssignQueueDefaultOrder(CType(oApp.Queues, Admin.Queues)(strQueue))
            Next
            oClass.Publish()
        End Using
        Return strName
    End Function

    ''' <summary>
    ''' The tests call SuspendBatch, RejectBatch or CloseBatch right after this without naming a
    ''' batch, so the created batch is the one those calls act on.
    ''' </summary>
    Private Shared Function NewBatch(ByVal oApp As IApplication, ByVal strClass As String, ByVal strBatch As String) As IBatch
        Dim oClass As IBatchClass = CType(oApp.BatchClasses, BatchClasses)(strClass)
        Return oApp.CreateBatch(oClass, strBatch)
    End Function

    ''' <summary>Runs a statement with the value @Value on the suite's database, opened for this only; a query gives its first row's first field.</summary>
    Private Shared Function Query(ByVal strSql As String, ByVal oValue As Object) As Integer
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Try
            Dim oCmd As KdoCommand = oDb.GetNewCommand(strSql, CommandType.Text)
            oCmd.AddParameter("Value", oValue)
            If Not strSql.StartsWith("SELECT") Then Return oCmd.Execute(False)
            Return oCmd.OpenRecordset().FieldValueLong(0)
        Finally
            oDb.Close()
        End Try
    End Function

    ''' <summary>
    ''' A linear scan of the batches this module can open: the first name match wins, and Nothing
    ''' means the batch is not waiting for this module.
    ''' </summary>
    Private Shared Function Available(ByVal oApp As IApplication, ByVal strBatch As String) As IAvailableBatch
        For Each oBatch As IAvailableBatch In oApp.AvailableBatches
            If oBatch.Name = strBatch Then Return oBatch
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub BatchCreatedWithDocumentPagesAndIndexFieldsReadsBackAfterSuspend()
        Dim strClass As String = PublishBatchClass()
        ' GetTempFileName creates an empty file, and its path is what OriginalFileName must hold
        ' later.
        Dim strImage As String = Path.GetTempFileName()
        Try
            Using oLogin As New ImportLogin
                Dim oApp As IApplication = oLogin.Login("Admin", "")
                Dim oBatch As IBatch = NewBatch(oApp, strClass, "Batch 1")
                Dim oDoc As IDocument = oBatch.CreateDocument()
                oDoc.FormType = CType(oBatch.FormTypes, FormTypes)(strClass & "Form")
                ' ImportFile returns the new pages loose in the batch, and each page is moved into
                ' the document.
                For Each oPage As IPage In oBatch.ImportFile(strImage)
                    oPage.MoveToDocument(oDoc)
                Next
                CType(oDoc.IndexFields, IndexFields)("Number").Value = "INV-42"
                ' Suspending the batch leaves no active batch, as the next line checks.
                oApp.SuspendBatch()
                Assert.Null(oApp.ActiveBatch)
            End Using
            ' Another login (as another process would) reads the batch from the suite's database.
            Using oLogin As New ImportLogin
                Dim oApp As IApplication = oLogin.Login("Admin", "")
                ' Available finds the suspended batch by name, and OpenBatch then loads it under
                ' this second login.
                Dim oOpened As IBatch = oApp.OpenBatch(Available(oApp, "Batch 1"))
                Assert.Equal(strClass, oOpened.ClassName)
                ' Zero loose pages shows that the moves into the document were saved along with
                ' the pages.
                Assert.Equal(0, oOpened.LoosePageCount)
                ' The collections are indexed from 1.
                Dim oRead As IDocument = CType(oOpened.Documents, Documents)(1)
                Assert.Equal(strClass & "Doc", oRead.ClassName)
                Assert.Equal(1, oRead.PageCount)
                Assert.Equal(strImage, CType(oRead.Pages, Pages)(1).OriginalFileName)
                Assert.Equal("INV-42", CType(oRead.IndexFields, IndexFields)("Number").Value)
                oApp.CloseBatch()
            End Using
        Finally
            File.Delete(strImage)
        End Try
    End Sub

    <Fact>
    Public Sub SuspendedAndRejectedBatchesWaitInTheirStateAndDeleteRemovesThem()
        Dim strClass As String = PublishBatchClass()
        Using oLogin As New ImportLogin
            Dim oApp As IApplication = oLogin.Login("Admin", "")
            NewBatch(oApp, strClass, strClass & " A")
            ' A is suspended; the batch created next, B, is rejected with a reason.
            oApp.SuspendBatch()
            NewBatch(oApp, strClass, strClass & " B")
            oApp.RejectBatch("Unreadable")
            ' Both batches still wait for this module: A in the suspended state, and B marked as
            ' containing errors.
            Assert.Equal(KfxApiBatchState.KfxApiBatchStateSuspended, Available(oApp, strClass & " A").State)
            Assert.True(Available(oApp, strClass & " B").ContainsErrors)

            oApp.OpenBatch(Available(oApp, strClass & " B"))
            ' DeleteBatch works on the opened batch, which is why B is opened first.
            oApp.DeleteBatch()
            Assert.Null(Available(oApp, strClass & " B"))
            ' After the delete there is no active batch, so a second DeleteBatch fails with a
            ' COMException.
            Assert.Throws(Of COMException)(Sub() oApp.DeleteBatch())
        End Using
    End Sub

    <Fact>
    Public Sub CloseBatchRunsTheBatchClassWorkflowAgent()
        Dim strClass As String = PublishBatchClass("Scan", "Validation", "Export")
        ' Query returns the BatchDefID that publishing created for this class.
        Dim nBatchDefID As Integer = Query("SELECT BatchDefID FROM BatchDef WHERE Name = @Value", strClass)
        ' Registers the agent for the class directly in the table. The ProgID is that of
        ' SkipValidationAgent above, which must be registered for COM so the workflow can create
        ' it.
        Query("INSERT INTO AsnWorkflowAgent (BatchDefID, Sequence, Name, WorkflowAgentProgID) VALUES (@Value, 1, 'Skip Validation', 'Galtarix.Tests.SkipValidationAgent')", nBatchDefID)
        Using oLogin As New ImportLogin
            Dim oApp As IApplication = oLogin.Login("Admin", "")
            NewBatch(oApp, strClass, strClass & " A")
            ' Closing sends the batch on from Scan toward Validation, and the agent redirects it.
            ' ProcessID 7 is Export, the last of the IDs 1, 4 and 7 that AdminApplicationTests
            ' expects for Scan, Validation and Export.
            oApp.CloseBatch()
        End Using
        ' Bound for Validation, sent on to Export by the agent.
        Assert.Equal(7, Query("SELECT ProcessID FROM BatchCatalog WHERE BatchName = @Value", strClass & " A"))
    End Sub

    <Fact>
    Public Sub AvailableBatchesAreThoseWaitingInTheModulesQueue()
        ' With no Validation queue, Scan is followed directly by Export.
        Dim strClass As String = PublishBatchClass("Scan", "Export")
        Using oLogin As New ImportLogin
            Dim oApp As IApplication = oLogin.Login("Admin", "")
            NewBatch(oApp, strClass, strClass & " A")
            ' A is closed and moves on to Export; B is suspended and stays in Scan, the queue this
            ' login's module works from.
            oApp.CloseBatch()
            NewBatch(oApp, strClass, strClass & " B")
            oApp.SuspendBatch()
            ' A waits in Export, B in Scan.
            Assert.Null(Available(oApp, strClass & " A"))
            Assert.NotNull(Available(oApp, strClass & " B"))
        End Using
    End Sub

    <Fact>
    Public Sub UnpublishedBatchClassIsNotOffered()
        Using oLogin As New Admin.AdminLogin
            Dim oApp As Admin.IAdminApplication = oLogin.Login("Admin", "")
            ' The class is created but never published.
            oApp.CreateBatchClass("Draft" & Guid.NewGuid().ToString("N"))
        End Using
        Using oLogin As New ImportLogin
            ' Every class offered is checked, so any published class whose name starts with Draft
            ' would also fail this test.
            For Each oClass As IBatchClass In oLogin.Login("Admin", "").BatchClasses
                Assert.False(oClass.Name.StartsWith("Draft"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LicenceInstanceIsRefusedWithoutLicenceServer()
        Using oLogin As New ImportLogin
            ' Without a licence server, SetLicInstanceID is refused. -2146828263 is &H800A0019,
            ' which has the same &H800A high word as the DorvolinException HResults.
            Dim ex As COMException = Assert.Throws(Of COMException)(Sub() oLogin.SetLicInstanceID(1))
            Assert.Equal(-2146828263, ex.ErrorCode)
        End Using
    End Sub
End Class
