Imports System.Data
Imports System.Data.Odbc
Imports System.IO
Imports System.Xml.Linq
Imports Galtarix.eDocs.Export
Imports System.Windows.Forms
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Xunit

''' <summary>
''' The eDocs release and setup scripts as the Release and Administration modules call them, over
''' the example batch class and a library of the document server stand-in on this machine.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Runs the eDocs release and setup scripts end to end against a private copy of the example
    ''' batch class and a SQLite library built from SQL scripts, then checks the rows and content
    ''' files the release leaves behind. Each test gets its own GUID-named temporary folder, which
    ''' the constructor fills and Dispose deletes, so tests share nothing on disk. ReleaseBatch
    ''' feeds the batch's documents to one release script, RunSetup drives the setup forms from a
    ''' timer that answers each window it finds, and Query and Rows read the library back for the
    ''' assertions. The constructor must run first, because it points the batch class's image path
    ''' and the PCDCLIENT_STORE environment variable into the temporary folder.
    ''' </summary>
    Private ReadOnly m_strFolder As String = Path.Combine(Path.GetTempPath(), "edocs056-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_strLibrary As String

    Public Sub New()
        ' The library sits under store\DEMO, below the store root that PCDCLIENT_STORE is set to,
        ' so the database and the released content files share one root.
        m_strLibrary = Path.Combine(m_strFolder, "store", "DEMO", "DOCSADM.db")
        Directory.CreateDirectory(Path.GetDirectoryName(m_strLibrary))
        ' Relative paths are kept, so example\Invoices.xml lands at <temp>\example\Invoices.xml,
        ' which is where BatchClassPath looks; File.Copy would throw on an existing target, but
        ' the folder is new.
        For Each strFile As String In Directory.GetFiles("example", "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.Combine(m_strFolder, Path.GetDirectoryName(strFile)))
            File.Copy(strFile, Path.Combine(m_strFolder, strFile))
        Next
        ' Library.sql runs before example\DEMO.sql, one non-blank line per statement, so every
        ' statement must fit on a single line; blank lines are dropped so that no empty command is
        ' sent.
        For Each strLine As String In File.ReadAllLines("Library.sql").Concat(File.ReadAllLines(Path.Combine("example", "DEMO.sql"))).Where(Function(l) l.Trim().Length > 0)
            Query(strLine)
        Next
        ' The release works in a folder of its own.
        Dim oFile As XDocument = XDocument.Load(BatchClassPath)
        ' Single() throws unless the batch class has exactly one ReleaseSetup element.
        oFile.Descendants("ReleaseSetup").Single().SetAttributeValue("ImageFilePath", Path.Combine(m_strFolder, "work"))
        oFile.Save(BatchClassPath)
        ' This is a process-wide setting: it stays set after Dispose, and the next test's
        ' constructor overwrites it.
        Environment.SetEnvironmentVariable("PCDCLIENT_STORE", Path.Combine(m_strFolder, "store"))
    End Sub

    ''' <summary>
    ''' The recursive delete removes the library, the released content and the edited batch class
    ''' together.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_strFolder, True)
    End Sub

    Private ReadOnly Property BatchClassPath As String
        Get
            Return Path.Combine(m_strFolder, "example", "Invoices.xml")
        End Get
    End Property

    ''' <summary>
    ''' Each call opens its own connection through the SQLite3 ODBC driver, so every statement,
    ''' including each line of the setup scripts, stands alone. The table is loaded before the
    ''' connection closes, and a statement that returns no rows gives an empty table.
    ''' </summary>
    Private Function Query(ByVal sql As String) As DataTable
        Using conn As New OdbcConnection("Driver=SQLite3;Database=" & m_strLibrary)
            conn.Open()
            Dim table As New DataTable()
            Using cmd As New OdbcCommand(sql, conn), reader As OdbcDataReader = cmd.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Using
    End Function

    Private Function Rows(ByVal sql As String) As String()
        ' Each row becomes its column values joined by "|"; for example, DOCNUMBER 2 and DOCNAME
        ' Acme give "2|Acme", which the tests compare with literal arrays.
        Return Query(sql).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>Releases every document of the batch the way the Release module does.</summary>
    Private Function ReleaseBatch() As KfxReturnValue()
        ' The batch class is reloaded from disk, so any setup saved earlier by RunSetup is what
        ' the release uses.
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", "Galtarix.eDocs.Export.Setup.8")
        Dim oBatch As XElement = oFile.Root.Element("Batch")
        Dim oData As ReleaseData = Nothing
        Dim oScript As New KfxReleaseScript()
        Dim results As New List(Of KfxReturnValue)
        For Each oDocument As XElement In oBatch.Elements("Document")
            ' Only the first document creates the ReleaseData and opens the script. Later
            ' documents are swapped into that same ReleaseData with SetDocument, so OpenScript
            ' runs once per batch.
            If oData Is Nothing Then
                oData = New ReleaseData(oSetup, oBatch, oDocument)
                oScript.DocumentData = oData
                Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.OpenScript())
            Else
                oData.SetDocument(oBatch, oDocument)
            End If
            results.Add(oScript.ReleaseDoc())
        Next
        ' CloseScript follows the last document; the empty Messages check then shows that no
        ' document reported an error to the batch.
        oScript.CloseScript()
        Assert.Empty(oFile.Messages)
        Return results.ToArray()
    End Function

    <Fact>
    Public Sub ReleaseProfilesFilesAndSecuresEachDocumentThenVersionsIt()
        ' Parent 1, the Invoices folder, comes from the setup scripts, so the release numbers the
        ' new items in turn: folder Acme 2, its invoice 3, folder Globex 4, its invoice 5.
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch())

        ' A folder per vendor under Invoices, with the folder profile, its field and the folder trustees.
        Assert.Equal({"2|Acme|FOLDER_PROF|F|10", "3|INV-1001|INVOICE_PROF|D|0", "4|Globex|FOLDER_PROF|F|10", "5|INV-1002|INVOICE_PROF|D|0"},
                     Rows("SELECT p.DOCNUMBER, p.DOCNAME, f.FORM_NAME, p.ITEM_TYPE, p.RETENTION FROM PROFILE p JOIN FORMS f ON f.SYSTEM_ID = p.FORM WHERE p.DOCNUMBER > 1 ORDER BY 1"))
        ' The folder carries only REGION and each document carries INVOICE_NO and VENDOR; folder 4
        ' is left out of this query.
        Assert.Equal({"2|REGION|North", "3|INVOICE_NO|INV-1001", "3|VENDOR|Acme", "5|INVOICE_NO|INV-1002", "5|VENDOR|Globex"},
                     Rows("SELECT DOCNUMBER, NAME, VALUE FROM PROFILE_DATA WHERE DOCNUMBER IN (2, 3, 5) ORDER BY 1, 2"))
        ' Each vendor folder hangs under parent 1, and each invoice hangs under its own vendor
        ' folder.
        Assert.Equal({"1|2|Acme", "2|3|INV-1001", "1|4|Globex", "4|5|INV-1002"}, Rows("SELECT PARENT, DOCNUMBER, DISPLAYNAME FROM FOLDER_ITEM ORDER BY DOCNUMBER"))
        ' The releasing user has full rights; BOB gets the document rights, AUDITORS the folder rights.
        Assert.Equal({"2|ALICE|255", "2|AUDITORS|1", "3|ALICE|255", "3|BOB|13"},
                     Rows("SELECT s.THING, COALESCE(u.USER_ID, g.GROUP_ID), s.ACCESSRIGHTS FROM SECURITY s LEFT JOIN PEOPLE u ON s.TRUSTEE_TYPE = 2 AND u.SYSTEM_ID = s.PERSONORGROUP LEFT JOIN GROUPS g ON s.TRUSTEE_TYPE = 1 AND g.SYSTEM_ID = s.PERSONORGROUP WHERE s.THING IN (2, 3) ORDER BY 1, 2"))
        ' Content files are named by document number, an underscore and a second number; the first
        ' invoice's file is 3_3.
        Dim strContent As String = Path.Combine(m_strFolder, "store", "DEMO", "content")
        Assert.Equal("page 1 of document 1", File.ReadAllText(Path.Combine(strContent, "3_3")).Trim())

        ' Released again, each document gets a new version with its content, in the same folders.
        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch())
        ' Releasing again adds version 2, labelled 2, to each existing document rather than
        ' creating new profiles.
        Assert.Equal({"3|1|1", "3|2|2", "5|1|1", "5|2|2"}, Rows("SELECT DOCNUMBER, VERSION, VERSION_LABEL FROM VERSIONS WHERE DOCNUMBER IN (3, 5) ORDER BY 1, 2"))
        ' No new folder links are added: the count is still the four from the first release.
        Assert.Equal(4, Query("SELECT * FROM FOLDER_ITEM").Rows.Count)
        ' The second version of document 5 has its content in 5_7.
        Assert.Equal("page 1 of document 2", File.ReadAllText(Path.Combine(strContent, "5_7")).Trim())
    End Sub

    <Fact>
    Public Sub ReleaseReportsAMissingRequiredValueToTheBatch()
        ' Blanking the first "Invoice Number" value leaves the required Document Name empty, and
        ' the message asserted below names Document Name, not the index field.
        Dim oFile As XDocument = XDocument.Load(BatchClassPath)
        oFile.Descendants("IndexValue").First(Function(v) v.Attribute("Name").Value = "Invoice Number").SetAttributeValue("Value", "")
        oFile.Save(BatchClassPath)
        Dim oBatchFile As New BatchClassFile(BatchClassPath)
        Dim oBatch As XElement = oBatchFile.Root.Element("Batch")
        Dim oScript As New KfxReleaseScript()
        ' Only the first document is released, through the same objects that ReleaseBatch uses.
        oScript.DocumentData = New ReleaseData(New ReleaseSetupData(oBatchFile, "Invoice", "Galtarix.eDocs.Export.Setup.8"), oBatch, oBatch.Element("Document"))
        oScript.OpenScript()
        Assert.Equal(KfxReturnValue.KFX_REL_ERROR, oScript.ReleaseDoc())
        Assert.Contains(oBatchFile.Messages, Function(m) m.Contains("Required field Document Name has no value"))
        ' The check counts only document profiles (ITEM_TYPE 'D').
        Assert.Empty(Rows("SELECT DOCNUMBER FROM PROFILE WHERE ITEM_TYPE = 'D'"))
    End Sub


    ''' <summary>
    ''' Runs the setup as the Administration module does: logs in as ALICE, lets onSetupForm work on the setup form and
    ''' saves with OK (Mono raises FormClosing before OK's Click, so the form asks whether to save: Yes).
    ''' </summary>
    Private Sub RunSetup(ByVal onSetupForm As Action(Of Form))
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oScript As New KfxReleaseSetupScript()
        oScript.SetupData = New ReleaseSetupData(oFile, "Invoice", "Galtarix.eDocs.Export.Setup.8")
        Dim astrSeen As New List(Of String)
        ' After 30 seconds the tick handler closes whatever form is on top, so RunUI returns
        ' instead of hanging the test.
        Dim dtDeadline As Date = Date.Now.AddSeconds(30)
        ' A Windows Forms timer ticks on the UI thread while RunUI's modal loop runs, so the
        ' handler can reach the open forms directly.
        Dim oTimer As New Timer() With {.Interval = 500}
        AddHandler oTimer.Tick, Sub()
                                    ' This takes the most recently opened visible form, that is,
                                    ' the dialog on top.
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                                    ' The wait form shows while the setup loads.
                                    If oForm Is Nothing OrElse oForm.Name = "WaitForm" Then Return
                                    If Date.Now > dtDeadline Then oForm.Close() : Return
                                    ' After six forms have been handled the handler stops acting,
                                    ' which stops a loop of dialogs; from then on only the
                                    ' deadline closes forms.
                                    If astrSeen.Count > 5 Then Return
                                    astrSeen.Add(oForm.Name)
                                    If oForm.Name = "LoginForm" Then
                                        oForm.Controls.Find("txtPassword", True)(0).Text = "alice-pw"
                                        Click(oForm, oForm.Controls.Find("btnOK", True)(0))
                                    ElseIf oForm.Name = "SetupForm" Then
                                        onSetupForm(oForm)
                                        Click(oForm, oForm.Controls.Find("btnOK", True)(0))
                                    Else
                                        ' Any other form is treated as a question box and answered
                                        ' Yes; "&Yes" matches because the ampersands are stripped.
                                        ' First throws if the form has no such button.
                                        Click(oForm, oForm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Yes"))
                                    End If
                                End Sub
        oTimer.Start()
        Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, oScript.RunUI())
        oTimer.Stop()
        ' The first two forms must be the login form and then the setup form; later entries, such
        ' as the save prompt, are not checked.
        Assert.Equal({"LoginForm", "SetupForm"}, astrSeen.Take(2).ToArray())
    End Sub

    ''' <summary>Clicks the button after the answer returns, so that a dialog it opens runs on its own.</summary>
    Private Shared Sub Click(ByVal oForm As Form, ByVal oButton As Control)
        ' BeginInvoke queues the click so that the tick handler returns first. A modal dialog
        ' opened by the click then runs its own loop while the timer keeps ticking.
        oForm.BeginInvoke(New Action(Sub() CType(oButton, Button).PerformClick()))
    End Sub

    <Fact>
    Public Sub ASetupThatChangesAuthorKeepsTheOtherLinksAndTheReleaseFilesTheIndexValues()
        ' Only the Author row's source changes, to the text constant BOB.
        RunSetup(Sub(oForm) CType(oForm.Controls.Find("tplDocument", True)(0), TAPLinks).Rows.Single(Function(r) r.Destination.DisplayName = "Author").Source = New Source("BOB", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty))
        Dim oSetup As XElement = XDocument.Load(BatchClassPath).Descendants("ReleaseSetup").Single()
        ' The AttributeDestination links keep their order and their other sources; the second
        ' becomes BOB, and an empty source reads back as "".
        Assert.Equal({"{@Invoice Number}", "BOB", "{@Invoice Number}", "{@Vendor}", "", "{@Vendor}", "{$Region}"},
                     oSetup.Elements("Link").Where(Function(l) l.Attribute("Destination").Value.Contains("AttributeDestination")).Select(Function(l) l.Attribute("Source").Value).ToArray())

        Assert.Equal({KfxReturnValue.KFX_REL_SUCCESS, KfxReturnValue.KFX_REL_SUCCESS}, ReleaseBatch())
        ' The documents have the changed author and their own index values, in a folder per vendor.
        Assert.Equal({"2|Acme|F|ALICE", "3|INV-1001|D|BOB", "4|Globex|F|ALICE", "5|INV-1002|D|BOB"}, Rows("SELECT DOCNUMBER, DOCNAME, ITEM_TYPE, AUTHOR FROM PROFILE WHERE DOCNUMBER > 1 ORDER BY 1"))
        Assert.Equal({"2|REGION|North", "3|INVOICE_NO|INV-1001", "3|VENDOR|Acme"},
                     Rows("SELECT DOCNUMBER, NAME, VALUE FROM PROFILE_DATA WHERE DOCNUMBER IN (2, 3) ORDER BY 1, 2"))
    End Sub

    <Fact>
    Public Sub TheFolderRightsChosenInASetupAreShownWhenItIsOpenedAgain()
        ' The first setup selects user-defined folder rights and saves.
        RunSetup(Sub(oForm) CType(oForm.Controls.Find("optUserDefinedType", True)(0), RadioButton).Checked = True)
        Dim astrShown As New List(Of String)
        ' The second setup only records the form as it opens: the radio button state, then the
        ' display text of each list item.
        RunSetup(Sub(oForm)
                     Dim oList As ListBox = CType(oForm.Controls.Find("lstGroupUser", True)(0), ListBox)
                     astrShown.Add(CType(oForm.Controls.Find("optUserDefinedType", True)(0), RadioButton).Checked.ToString())
                     astrShown.AddRange(oList.Items.Cast(Of Object)().Select(Function(i) oList.GetItemText(i)))
                 End Sub)
        Assert.Equal({"True", "Auditors"}, astrShown)
    End Sub

    <Fact>
    Public Sub FieldRenameAndDeleteEventsFollowTheLinks()
        Dim oFile As New BatchClassFile(BatchClassPath)
        Dim oSetup As New ReleaseSetupData(oFile, "Invoice", "Galtarix.eDocs.Export.Setup.8")
        ' This text-constant link to TITLE embeds two field names, to show that a rename rewrites
        ' references inside text as well.
        oSetup.Links.Add("{@Vendor}-{@Invoice Number}", KfxLinkSourceType.KFX_REL_TEXTCONSTANT, "TITLE")
        Dim oScript As New KfxReleaseSetupScript()
        oScript.SetupData = oSetup
        Dim events As New List(Of KfxReturnValue)
        ' KFX_REL_START is sent before the rename; every return value is collected and checked at
        ' the end.
        For Each oEvent In {New With {.Id = KfxActionValue.KFX_REL_START, .Data1 = "", .Data2 = ""},
                            New With {.Id = KfxActionValue.KFX_REL_INDEXFIELD_RENAME, .Data1 = "Vendor", .Data2 = "Supplier"}}
            events.Add(oScript.ActionEvent(oEvent.Id, oEvent.Data1, oEvent.Data2))
        Next
        Assert.Equal("{@Supplier}-{@Invoice Number}", oSetup.Links("TITLE").Source)

        events.Add(oScript.ActionEvent(KfxActionValue.KFX_REL_INDEXFIELD_DELETE, "Supplier", ""))
        ' Deleting the field drops the whole TITLE link, not just its reference inside the text.
        Assert.DoesNotContain(oSetup.Links.Cast(Of ILink)(), Function(l) l.Destination = "TITLE")
        Assert.All(events, Sub(e) Assert.Equal(KfxReturnValue.KFX_REL_SUCCESS, e))
        oScript.CloseScript()
    End Sub
End Class
