Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.CaptureModule.InteropServices
Imports Galtarix.RENLETEC.Configuration
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports Xunit

' The tests work on the suite's database of a server folder that the registry names (HKCU ServerPath).
Public Class ImportLoginTests
    Implements IDisposable

    Private Shared ReadOnly sm_strServer As String = Path.Combine(Path.GetTempPath(), "importlogin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)

    Public Sub New()
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, True)
        Directory.CreateDirectory(sm_strServer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Directory.Delete(sm_strServer, True)
    End Sub

    ''' <summary>Publishes a batch class "Invoices" style: one document class with the index field Number.</summary>
    Private Shared Function PublishBatchClass() As String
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
            oClass.Publish()
        End Using
        Return strName
    End Function

    Private Shared Function NewBatch(ByVal oApp As IApplication, ByVal strClass As String, ByVal strBatch As String) As IBatch
        Dim oClass As IBatchClass = CType(oApp.BatchClasses, BatchClasses)(strClass)
        Return oApp.CreateBatch(oClass, strBatch)
    End Function

    Private Shared Function Available(ByVal oApp As IApplication, ByVal strBatch As String) As IAvailableBatch
        For Each oBatch As IAvailableBatch In oApp.AvailableBatches
            If oBatch.Name = strBatch Then Return oBatch
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub BatchCreatedWithDocumentPagesAndIndexFieldsReadsBackAfterClose()
        Dim strClass As String = PublishBatchClass()
        Dim strImage As String = Path.GetTempFileName()
        Try
            Using oLogin As New ImportLogin
                Dim oApp As IApplication = oLogin.Login("Admin", "")
                Dim oBatch As IBatch = NewBatch(oApp, strClass, "Batch 1")
                Dim oDoc As IDocument = oBatch.CreateDocument()
                oDoc.FormType = CType(oBatch.FormTypes, FormTypes)(strClass & "Form")
                For Each oPage As IPage In oBatch.ImportFile(strImage)
                    oPage.MoveToDocument(oDoc)
                Next
                CType(oDoc.IndexFields, IndexFields)("Number").Value = "INV-42"
                oApp.CloseBatch()
                Assert.Null(oApp.ActiveBatch)
            End Using
            ' Another login (as another process would) reads the batch from the suite's database.
            Using oLogin As New ImportLogin
                Dim oApp As IApplication = oLogin.Login("Admin", "")
                Dim oOpened As IBatch = oApp.OpenBatch(Available(oApp, "Batch 1"))
                Assert.Equal(strClass, oOpened.ClassName)
                Assert.Equal(0, oOpened.LoosePageCount)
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
            oApp.SuspendBatch()
            NewBatch(oApp, strClass, strClass & " B")
            oApp.RejectBatch("Unreadable")
            Assert.Equal(KfxApiBatchState.KfxApiBatchStateSuspended, Available(oApp, strClass & " A").State)
            Assert.True(Available(oApp, strClass & " B").ContainsErrors)

            oApp.OpenBatch(Available(oApp, strClass & " B"))
            oApp.DeleteBatch()
            Assert.Null(Available(oApp, strClass & " B"))
            Assert.Throws(Of COMException)(Sub() oApp.DeleteBatch())
        End Using
    End Sub

    <Fact>
    Public Sub UnpublishedBatchClassIsNotOffered()
        Using oLogin As New Admin.AdminLogin
            Dim oApp As Admin.IAdminApplication = oLogin.Login("Admin", "")
            oApp.CreateBatchClass("Draft" & Guid.NewGuid().ToString("N"))
        End Using
        Using oLogin As New ImportLogin
            For Each oClass As IBatchClass In oLogin.Login("Admin", "").BatchClasses
                Assert.False(oClass.Name.StartsWith("Draft"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LicenceInstanceIsRefusedWithoutLicenceServer()
        Using oLogin As New ImportLogin
            Dim ex As COMException = Assert.Throws(Of COMException)(Sub() oLogin.SetLicInstanceID(1))
            Assert.Equal(-2146828263, ex.ErrorCode)
        End Using
    End Sub
End Class
