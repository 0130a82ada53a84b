Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports ACXMLAIS
Imports Galtarix.Capture.CaptureModule.InteropServices
Imports Admin = Galtarix.Capture.AdminModule.InteropServices
Imports Xunit

''' <summary>
''' The import of polled XML files. The licence (hardware key) check of the login refuses here, so the tests begin
''' behind it: they hand the engine the login object and the polling options that the command line would set.
''' The user's server path is set in the registry for the engine's configuration, and put back afterwards.
''' </summary>
Public Class XmlFileProcessorTests
    Implements IDisposable

    ''' <summary>
    ''' The key is in the HKEY_CURRENT_USER form that Registry.GetValue and SetValue take; Dispose
    ''' opens the same key by its subkey path.
    ''' </summary>
    Private Const HKCU As String = "HKEY_CURRENT_USER\Software\Galtarix Image Products\Ascent Capture"
    ''' <summary>
    ''' Shared, so all tests of the class use one temp folder per run, and the GUID keeps separate
    ''' runs apart.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "XmlImportTests", Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' ServerPath as it was before the test, or Nothing if the value did not exist.
    ''' </summary>
    Private ReadOnly m_oOldServer As Object

    Public Sub New()
        m_oOldServer = Registry.GetValue(HKCU, "ServerPath", Nothing)
        Directory.CreateDirectory(Path.Combine(Root, "Server", "Config"))
        ' The engine's configuration needs ACConfig.xml under Server\Config, so it is copied from
        ' the setup folder four levels above the test output directory, overwriting any earlier
        ' copy.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "setup", "Config", "ACConfig.xml"), Path.Combine(Root, "Server", "Config", "ACConfig.xml"), True)
        ' Points the engine at the temp server folder while the test runs.
        Registry.SetValue(HKCU, "ServerPath", Path.Combine(Root, "Server"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With no earlier value, the value is deleted rather than set, so the registry ends as it
        ' began; the False stops DeleteValue from failing if the value is already gone.
        If m_oOldServer Is Nothing Then
            Registry.CurrentUser.OpenSubKey("Software\Galtarix Image Products\Ascent Capture", True).DeleteValue("ServerPath", False)
        Else
            Registry.SetValue(HKCU, "ServerPath", m_oOldServer)
        End If
    End Sub

    ''' <summary>
    ''' The GUID name keeps each test's batch class apart in the shared database. The form type is
    ''' named strName &amp; "Form", which the FormTypeName in BatchXml relies on, and publishing the
    ''' class lets the import find it.
    ''' </summary>
    Private Shared Function PublishBatchClass() As String
        Dim strName As String = "Xml" & Guid.NewGuid().ToString("N")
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

    ''' <summary>Runs one polling pass over the folder, moving done files to Success and failed ones to Errors.</summary>
    Private Shared Sub Poll(ByVal strPollDir As String)
        ' The field names must match the private fields of clsXMLFileProcessor exactly: GetField
        ' returns Nothing for an unknown name, and SetValue then throws.
        Using oProcessor As New clsXMLFileProcessor
            For Each oSetting As KeyValuePair(Of String, Object) In New Dictionary(Of String, Object) From {
                    {"m_oImportLogin", New ImportLogin()}, {"m_bPoll", True}, {"m_strPollDir", strPollDir},
                    {"m_bMoveSuccess", True}, {"m_strMoveSuccessDir", Path.Combine(Root, "Success")},
                    {"m_bMoveError", True}, {"m_strMoveErrorDir", Path.Combine(Root, "Errors")}}
                GetType(clsXMLFileProcessor).GetField(oSetting.Key, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oProcessor, oSetting.Value)
            Next
            ' Processes the files in the poll folder once; the Using then disposes the processor.
            oProcessor.DoProcessFiles()
        End Using
    End Sub

    ''' <summary>
    ''' Values are concatenated without XML escaping, so callers must pass names without quotes,
    ''' ampersands or angle brackets. The document gets the index field Number with the value INV-7
    ''' and one page, from the image path.
    ''' </summary>
    Private Shared Function BatchXml(ByVal strBatch As String, ByVal strClass As String, ByVal strImage As String) As String
        Return "<ImportSession><Batches><Batch Name=""" & strBatch & """ BatchClassName=""" & strClass & """><Documents>" &
               "<Document FormTypeName=""" & strClass & "Form""><IndexFields><IndexField Name=""Number"" Value=""INV-7""/></IndexFields>" &
               "<Pages><Page ImportFileName=""" & strImage & """/></Pages></Document></Documents></Batch></Batches></ImportSession>"
    End Function

    <Fact>
    Public Sub DroppedFileBecomesBatchWithDocumentAndFields()
        Dim strClass As String = PublishBatchClass()
        Dim strPoll As String = Path.Combine(Root, "Poll1")
        Directory.CreateDirectory(strPoll)
        ' A real TIFF from the test output is copied so the page can be imported.
        File.WriteAllBytes(Path.Combine(strPoll, "page1.tif"), File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AIERRPG.TIF")))
        ' The batch name includes the GUID-based class name, so the later lookup by BatchName
        ' finds only this run's batch.
        File.WriteAllText(Path.Combine(strPoll, "in1.xml"), BatchXml("Imported " & strClass, strClass, Path.Combine(strPoll, "page1.tif")))

        Poll(strPoll)

        ' The XML file in Success shows that the import went through.
        Assert.True(File.Exists(Path.Combine(Root, "Success", "in1.xml")))
        ' Closed on past the import queue (the class has no other), so read from the suite's database.
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
        oDb.Open()
        Try
            Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("SELECT ExternalBatchID FROM BatchCatalog WHERE BatchName = @Name", Galtarix.IKdoLib.CommandType.Text)
            oCmd.AddParameter("Name", "Imported " & strClass)
            ' ExternalBatchID from the catalog is the BatchID that the BatchDocument, BatchPage
            ' and BatchField queries below use.
            Dim nBatchID As Integer = oCmd.OpenRecordset().FieldValueLong("ExternalBatchID")
            ' Only the first row is read, because the batch holds one document.
            Dim nFormDefID As Integer = oDb.OpenRecordset("SELECT FormDefID FROM BatchDocument WHERE BatchID = " & nBatchID).FieldValueLong("FormDefID")
            Assert.Equal(strClass & "Form", oDb.OpenRecordset("SELECT Name FROM FormDef WHERE FormDefID = " & nFormDefID).FieldValueString("Name"))
            ' There is exactly one page row, for the one image listed in the XML.
            Assert.Equal(1, oDb.OpenRecordset("SELECT ImageID FROM BatchPage WHERE BatchID = " & nBatchID).RowCount)
            Assert.Equal("INV-7", oDb.OpenRecordset("SELECT Value FROM BatchField WHERE BatchID = " & nBatchID).FieldValueString("Value"))
        Finally
            ' Closed in Finally, so a failed assertion does not leave the database open.
            oDb.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FileWithUnknownBatchClassGoesToErrorsWithTheMessage()
        Dim strPoll As String = Path.Combine(Root, "Poll2")
        Directory.CreateDirectory(strPoll)
        File.WriteAllBytes(Path.Combine(strPoll, "page1.tif"), File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AIERRPG.TIF")))
        ' NoSuchClass is never published, so the import of this batch fails.
        File.WriteAllText(Path.Combine(strPoll, "bad.xml"), BatchXml("Bad", "NoSuchClass", Path.Combine(strPoll, "page1.tif")))

        Poll(strPoll)

        Dim strMoved As String = Path.Combine(Root, "Errors", "bad.xml")
        Assert.True(File.Exists(strMoved))
        ' The file in Errors has been rewritten, not just moved: its text still holds the class
        ' name and now also holds an ErrorMessage attribute.
        Assert.Contains("NoSuchClass", File.ReadAllText(strMoved))
        Assert.Contains("ErrorMessage=", File.ReadAllText(strMoved))
    End Sub
End Class
