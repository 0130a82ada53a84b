Imports System.IO
Imports Galtarix.Capture.AdminModule.InteropServices
Imports Galtarix.Collection
Imports Galtarix.IKdoLib
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' The tests work on the suite's database of a server folder that the registry names (HKCU ServerPath).
Public Class AdminApplicationTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so every test in one run uses the same temp server folder, and the GUID keeps
    ''' separate runs apart.
    ''' </summary>
    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "adminlogin-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read before the constructor replaces it; "" means there was no earlier value, and Dispose
    ''' then deletes the value.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)

    Public Sub New()
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        Directory.CreateDirectory(sm_strServer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        ' Removes the server folder and everything the tests wrote under it.
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>Sets up a batch class with one document class, form type and index field, as an administrator would.</summary>
    Private Shared Function CreateBatchClass(ByVal oApp As IAdminApplication, ByVal strName As String) As BatchClass
        oApp.CreateFieldType(strName & "Text")
        Dim oType As IFieldType = CType(oApp.FieldTypes, FieldTypes)(strName & "Text")
        oApp.CreateDocumentClass(strName & "Invoice")
        Dim oDoc As DocumentClass = CType(CType(oApp.DocumentClasses, DocumentClasses)(strName & "Invoice"), DocumentClass)
        oDoc.CreateIndexField("Number", oType)
        ' The form type is needed for publishing to succeed, as
        ' PublishReportsDocumentClassWithoutFormType shows.
        oDoc.CreateFormType(strName & "InvoiceForm")
        oApp.CreateBatchClass(strName)
        Dim oClass As BatchClass = CType(CType(oApp.BatchClasses, BatchClasses)(strName), BatchClass)
        ' Cast to the IDocumentClass interface that InsertDocumentClass takes.
        oClass.InsertDocumentClass(CType(oDoc, IDocumentClass))
        Return oClass
    End Function

    <Fact>
    Public Sub BatchClassIsSetUpPublishedAndAssigned()
        Using oLogin As New AdminLogin
            Dim oApp As IAdminApplication = oLogin.Login("Admin", "")
            Dim oClass As BatchClass = CreateBatchClass(oApp, "Setup" & Guid.NewGuid().ToString("N"))
            ' Set before Publish and read back below.
            oClass.Description = "Invoices"
            oClass.Publish()
            ' A successful publish sets PublishStatus and leaves PublishErrors empty.
            Assert.True(oClass.PublishStatus)
            Assert.Equal(0, oClass.PublishErrors.Count)

            Dim oNames As IKfxCollection = New KfxCollectionClass()
            oNames.Add("Admin")
            oNames.Add("Clerk")
            ' AssignUsers takes the names as a collection, and AssignedUsers then yields user
            ' objects.
            oClass.AssignUsers(oNames)
            Dim oUsers As New List(Of String)
            For Each oUser As IUser In oClass.AssignedUsers
                oUsers.Add(oUser.Name)
            Next
            ' Exactly these two users, in the order they were added.
            Assert.Equal({"Admin", "Clerk"}, oUsers)

            ' Collections are indexed from 1; this is the class's one document class.
            Dim oDoc As IDocumentClass = CType(oClass.DocumentClasses, DocumentClasses)(1)
            Assert.Equal("Invoices", oClass.Description)
            Assert.Equal(1, oDoc.FormTypes.Count)
            ' Every index field is checked, so a field with any name other than Number fails the
            ' test.
            For Each oField As IIndexField In oDoc.IndexFields
                Assert.Equal("Number", oField.Name)
                Assert.EndsWith("Text", oField.FieldType.Name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PublishedBatchClassWithItsQueues_IsWhatTheNextLoginAndTheRuntimeRead()
        Dim strName As String = "Queues" & Guid.NewGuid().ToString("N")
        Using oLogin As New AdminLogin
            Dim oApp As IAdminApplication = oLogin.Login("Admin", "")
            Dim oClass As BatchClass = CreateBatchClass(oApp, strName)
            Dim oModules As Queues = CType(oApp.Queues, Queues)
            ' Export is assigned before Scan, yet the next login reads Scan first, so the default
            ' order does not follow the order of the calls.
            oClass.AssignQueueDefaultOrder(oModules("Export"))
            oClass.AssignQueueDefaultOrder(oModules("Scan"))
            ' Validation is placed relative to Scan, and the read-back shows it between Scan and
            ' Export.
            oClass.AssignQueue(oModules("Validation"), oModules("Scan"))
            oClass.Publish()
        End Using
        ' Another login (as another process would) reads the setup from the suite's database.
        Using oLogin As New AdminLogin
            ' A fresh login reads the published class back by name.
            Dim oClass As IBatchClass = CType(oLogin.Login("Admin", "").BatchClasses, BatchClasses)(strName)
            Assert.True(oClass.PublishStatus)
            Dim oQueues As New List(Of String)
            For Each oQueue As IQueue In oClass.AssignedQueues
                oQueues.Add(oQueue.Name)
            Next
            Assert.Equal({"Scan", "Validation", "Export"}, oQueues)
        End Using
        ' The runtime's tables hold the published class: its form type and its queues in order.
        Dim oDb As KdoDatabase = New KdoDatabaseClass()
        oDb.Open()
        Try
            ' Only the first BatchDef row is read, and the test expects it to be this class.
            Dim oDef As KdoRecordset = oDb.OpenRecordset("SELECT * FROM BatchDef")
            Assert.Equal(strName, oDef.FieldValueString("Name"))
            Dim nID As Integer = oDef.FieldValueLong("BatchDefID")
            ' In the same way, the first FormDef row is expected to be this class's form type.
            Assert.Equal(strName & "InvoiceForm", oDb.OpenRecordset("SELECT * FROM FormDef").FieldValueString("Name"))
            ' Ordering by Sequence gives the queues in the class's processing order.
            Dim oQueues As KdoRecordset = oDb.OpenRecordset("SELECT * FROM BatchDefQueue WHERE BatchDefID = " & nID & " ORDER BY Sequence")
            ' Scan, Validation and Export are stored as ProcessIDs 1, 4 and 7, in that order.
            For Each nProcess As Integer In {1, 4, 7}
                Assert.Equal(nProcess, oQueues.FieldValueLong("ProcessID"))
                oQueues.MoveNext()
            Next
            ' EOF after three rows shows that no other queue was stored.
            Assert.True(oQueues.EOF)
        Finally
            oDb.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PublishReportsDocumentClassWithoutFormType()
        Using oLogin As New AdminLogin
            Dim oApp As IAdminApplication = oLogin.Login("Admin", "")
            Dim strName As String = "NoForm" & Guid.NewGuid().ToString("N")
            Dim oClass As BatchClass = CreateBatchClass(oApp, strName)
            Dim oDoc As DocumentClass = CType(CType(oApp.DocumentClasses, DocumentClasses)(strName & "Invoice"), DocumentClass)
            ' Deletes the one form type that CreateBatchClass made, which leaves the document
            ' class with none.
            oDoc.DeleteFormType(CType(oDoc.FormTypes, FormTypes)(1))
            oClass.Publish()
            Assert.False(oClass.PublishStatus)
            ' Publishing fails without throwing, and the reason is in the first entry of
            ' PublishErrors.
            Assert.Contains("has no form type", CStr(oClass.PublishErrors(1)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportedDefinitionImportsAsRenamedCopy()
        Dim strFile As String = Path.GetTempFileName()
        Try
            Using oLogin As New AdminLogin
                Dim oApp As IAdminApplication = oLogin.Login("Admin", "")
                Dim strName As String = "Export" & Guid.NewGuid().ToString("N")
                Dim oClass As BatchClass = CreateBatchClass(oApp, strName)
                ' A priority of 3 lets the copy show that settings travel through the file.
                oClass.Priority = 3
                ' ExportClassDefinition writes the definition into the temp file and returns True
                ' on success.
                Assert.True(oClass.ExportClassDefinition(strFile))

                Dim oNames As IKfxCollection = New KfxCollectionClass()
                ' The original class still exists, so importing with RenameDuplicates adds a copy
                ' whose name ends in _1 instead of replacing it.
                oApp.ImportBatchClasses(strFile, oNames, KfxApiTransferMode.KfxTransferModeRenameDuplicates, True, False, Nothing, False)
                Dim oCopy As IBatchClass = CType(oApp.BatchClasses, BatchClasses)(strName & "_1")
                Assert.NotNull(oCopy)
                Assert.Equal(3, oCopy.Priority)
                Assert.Equal(1, oCopy.DocumentClasses.Count)
            End Using
        Finally
            ' The temp file is deleted even when an assertion fails.
            File.Delete(strFile)
        End Try
    End Sub
End Class
