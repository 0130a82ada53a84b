Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

''' <summary>
''' Each tab's action of DBUtil's main form, in this process: the form of DBUtil's assembly, opened as its start
''' opens it, its handlers called as a click calls them, on a standard database in a folder of its own (HKCU
''' ServerPath and LocalPath point there).
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Loaded once for the whole class. frmMain, Utilities and their members are then reached by
    ''' name through reflection, so a renamed member in DBUtil fails here at run time with a null
    ''' reference rather than at build time.
    ''' </summary>
    Private Shared ReadOnly sm_oProgram As Assembly = Assembly.Load("DBUtil")
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder. The GUID in "N"
    ''' form is 32 hex digits without dashes, which keeps parallel or repeated runs apart.
    ''' </summary>
    Private ReadOnly m_strRoot As String = Path.Combine(Path.GetTempPath(), "dbutil-form-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Field initializers run before the constructor body, so these hold the current-user values
    ''' from before the constructor points ServerPath and LocalPath at the test folder. Dispose
    ''' writes them back.
    ''' </summary>
    Private ReadOnly m_strPreviousServer As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_strPreviousLocal As String = AscentInfo.GetRegistrySetting("LocalPath", True)
    ''' <summary>
    ''' Set by OpenMainForm. Field and Click read it without a check, so they need OpenMainForm to
    ''' have run first.
    ''' </summary>
    Private m_oForm As Form

    Private ReadOnly Property ServerPath As String
        Get
            Return Path.Combine(m_strRoot, "Server")
        End Get
    End Property

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(ServerPath, "Config"))
        Directory.CreateDirectory(Path.Combine(ServerPath, "PubTypes"))
        Directory.CreateDirectory(Path.Combine(ServerPath, "BatchDb", "Catalog"))
        ' A relative symbolic link made with the Unix ln tool: BatchDB points at its sibling
        ' BatchDb, so both spellings reach one folder on a case-sensitive file system. WaitForExit
        ' makes sure the link exists before the test goes on.
        Process.Start("ln", "-s BatchDb """ & Path.Combine(ServerPath, "BatchDB") & """").WaitForExit()
        Directory.CreateDirectory(Path.Combine(m_strRoot, "Local", "PubTypes"))
        ' An empty instance name gives the standard database. The Database-tab tests call
        ' WriteConfig again later to name a SQL Server instead.
        WriteConfig("")
        AscentInfo.SetRegistrySetting("ServerPath", ServerPath, True)
        AscentInfo.SetRegistrySetting("LocalPath", Path.Combine(m_strRoot, "Local"), True)
    End Sub

    ''' <summary>An installed database; on the SQL Server instance given, or the standard one when it is empty.</summary>
    Private Sub WriteConfig(ByVal strSqlServer As String)
        ' Rewrites the whole file each time, so a later call replaces every earlier setting rather
        ' than merging with it. strSqlServer is placed between the tags as it stands.
        File.WriteAllText(Path.Combine(ServerPath, "Config", "ACConfig.xml"),
            "<ACConfig><SqlServer><Database>ACSystem</Database><ServerInstance>" & strSqlServer & "</ServerInstance></SqlServer>" &
            "<Database><IsDatabaseInstalled>1</IsDatabaseInstalled></Database></ACConfig>")
    End Sub

    ''' <summary>
    ''' Order matters. The answer timer stops first, so no tick acts on a form being torn down. Then
    ''' the apply buttons are disabled before the form is disposed, then the user settings are put
    ''' back and the folder removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If sm_oTimer IsNot Nothing Then sm_oTimer.Stop()
        If m_oForm IsNot Nothing Then
            ' Nothing left to apply, so that closing asks nothing.
            Field(Of Button)("btnDBApply").Enabled = False
            Field(Of Button)("btnSBApply").Enabled = False
            m_oForm.Dispose()
        End If
        Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(AscentInfo.AscentHKCU)
            For Each strName As String In {"ServerPath", "LocalPath"}
                Dim strPrevious As String = If(strName = "ServerPath", m_strPreviousServer, m_strPreviousLocal)
                ' In VB, comparing Nothing with "" gives True, so a setting that was missing
                ' before is deleted, as is one that was empty. DeleteValue with False does not
                ' throw when the value is already gone.
                If strPrevious = "" Then oKey.DeleteValue(strName, False) Else oKey.SetValue(strName, strPrevious)
            Next
            ' Mono writes its registry lazily; the test host may end before it would.
            oKey.Flush()
        End Using
        Try
            ' An IOException, such as one from a file still held open, is swallowed, so cleanup
            ' cannot fail a test that already passed.
            Directory.Delete(m_strRoot, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The suite database of the test's folder.</summary>
    Private Shared Function Database() As Galtarix.IKdoLib.KdoDatabase
        ' Hands back an open database, and the caller must Close it, as Value and the tests that
        ' seed rows do.
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabase
        oDb.Open()
        Return oDb
    End Function

    ''' <summary>
    ''' Returns the first field of the first row, for single-value queries such as a COUNT or one
    ''' NextID. The Finally closes the database even when the query throws, and callers convert the
    ''' result with CInt or CStr.
    ''' </summary>
    Private Shared Function Value(ByVal strSql As String) As Object
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = Database()
        Try
            Return oDb.OpenRecordset(strSql).FieldValue(0)
        Finally
            oDb.Close()
        End Try
    End Function

    ''' <summary>
    ''' The main form as DBUtil's start opens it after the login: the capture folder found, the boost object made,
    ''' and the process's batch catalog and batch session those of this test's database.
    ''' </summary>
    Private Function OpenMainForm() As Form
        ' Reproduces by reflection the shared state DBUtil's start leaves behind.
        ' FindCaptureDirectory is shared, hence the Nothing target and no arguments, and the two
        ' public shared fields get fresh objects. All of it is set before frmMain is made, so it
        ' is in place when the form's construction and Load run.
        Dim oUtilities As Type = sm_oProgram.GetType("DBUtil.Utilities")
        oUtilities.GetMethod("FindCaptureDirectory").Invoke(Nothing, Nothing)
        oUtilities.GetField("g_oACBoost").SetValue(Nothing, New Galtarix.ACSBST.CBst())
        oUtilities.GetField("g_oBatchCatDBAdmin").SetValue(Nothing, New BCDBCom.BatchCatDBAdmin())
        ' The test host is no entry assembly to take DBUtil's version from: the batch session is logged in here as
        ' DBUtil's AbsLogin logs it in.
        Dim oLogin As New Galtarix.AbsDB.CAbsLogin()
        oLogin.Login("", "")
        oLogin.SetAppInfo("DBUtil", sm_oProgram.GetName().Version.ToString())
        ' m_oAbsLogin is private and shared, so it needs NonPublic and Static. With the default
        ' binding flags GetField would return Nothing and SetValue would throw.
        oUtilities.GetField("m_oAbsLogin", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, oLogin)
        ' Passing True lets Activator use a non-public parameterless constructor. Show raises
        ' Load, which fills the tabs the tests then read. A second call, as in the security boost
        ' test, replaces m_oForm with a new form.
        m_oForm = CType(Activator.CreateInstance(sm_oProgram.GetType("DBUtil.frmMain"), True), Form)
        m_oForm.Show()
        Return m_oForm
    End Function

    Private Function Field(Of T)(ByVal strName As String) As T
        ' The controls are read as public properties of the form. A name that does not exist gives
        ' Nothing from GetProperty and a NullReferenceException here.
        Return CType(m_oForm.GetType().GetProperty(strName).GetValue(m_oForm), T)
    End Function

    ''' <summary>Calls the handler of a click, as the button does.</summary>
    Private Sub Click(ByVal strHandler As String)
        ' The handler runs synchronously on the test's thread with the form as sender, so a modal
        ' dialog it opens keeps this call from returning until the dialog closes. Answer must
        ' therefore be set up before Click; its Windows Forms timer still ticks because the dialog
        ' pumps its own message loop.
        m_oForm.GetType().GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m_oForm, New Object() {m_oForm, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Answers the dialogs that open, in turn: each answer gets the top form and says whether it is done. A dialog
    ''' that no answer expects is closed after a minute, so that a failing test ends; the next call or the end of the
    ''' test stops the answers.
    ''' </summary>
    Private Shared sm_oTimer As Timer

    ''' <summary>
    ''' Each tick offers the top form to the current answer only. An answer that returns False is
    ''' offered a form again 300 ms later, so it can wait for the right dialog or for a button to
    ''' become enabled. For example, Answer(Press("Yes"), Press("OK")) clicks Yes on the first box
    ''' that has it, then OK on a later one. With no answers, it only closes forms left open past
    ''' the deadline.
    ''' </summary>
    Private Shared Sub Answer(ParamArray aAnswers() As Func(Of Form, Boolean))
        Dim nNext As Integer = 0
        Dim dtDeadline As Date = Date.Now.AddMinutes(1)
        ' The answers of an earlier call end here.
        If sm_oTimer IsNot Nothing Then sm_oTimer.Stop()
        Dim oTimer As New Timer() With {.Interval = 300}
        sm_oTimer = oTimer
        AddHandler oTimer.Tick, Sub()
                                    ' The last entry of Application.OpenForms is taken as the
                                    ' dialog on top of the main form.
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                    ' A form that is not yet visible is skipped. Once every answer
                                    ' has been used nothing more is clicked, though the deadline
                                    ' still applies.
                                    If oForm IsNot Nothing AndAlso nNext < aAnswers.Length AndAlso oForm.Visible Then
                                        If aAnswers(nNext)(oForm) Then nNext += 1
                                    End If
                                    ' After a minute the top form is closed on every tick,
                                    ' whichever form that is, so a blocked Click returns and the
                                    ' test fails on its asserts instead of hanging.
                                    If Date.Now > dtDeadline AndAlso oForm IsNot Nothing Then oForm.Close()
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>Clicks the button of a message box whose text holds strText.</summary>
    Private Shared Function Press(ByVal strButton As String, Optional ByVal astrMessages As List(Of String) = Nothing) As Func(Of Form, Boolean)
        Return Function(oForm)
                   ' Ampersands are removed so a mnemonic caption such as "&OK" matches "OK". A
                   ' missing or disabled button returns False, and the answer is tried again on
                   ' the next tick.
                   Dim oButton As Button = AllControls(oForm).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = strButton)
                   If oButton Is Nothing OrElse Not oButton.Enabled Then Return False
                   ' The text is taken before the click, while the form still shows it. With no
                   ' list given, nothing is recorded.
                   astrMessages?.Add(MessageOf(oForm))
                   ' BeginInvoke posts the click to the form's message loop, so it runs after this
                   ' tick handler returns instead of inside it.
                   oForm.BeginInvoke(New Action(AddressOf oButton.PerformClick))
                   Return True
               End Function
    End Function

    ''' <summary>The text of a message box (Mono's draws it, so that no control holds it), or what a dialog's controls show.</summary>
    Private Shared Function MessageOf(ByVal oForm As Form) As String
        ' msgbox_text is a non-public field of the form Mono uses for message boxes. Other dialogs
        ' lack it, and then the texts of all their controls are joined with spaces, which is how
        ' the data architecture dialog's text gets recorded.
        Dim oText As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(oText IsNot Nothing, CStr(oText.GetValue(oForm)), String.Join(" ", AllControls(oForm).Select(Function(c) c.Text)))
    End Function

    Private Shared Function AllControls(ByVal oParent As Control) As IEnumerable(Of Control)
        ' Lazy and depth-first: each control comes before its own descendants, so First on the
        ' result finds the earliest, outermost match.
        Return oParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Seeds batch 3 with documents 7 and 8 and drops StatsFormType. It then repairs the system
    ''' database and compacts the batch database, each chosen alone in the list on tab 4, and the
    ''' asserts read the database afterwards.
    ''' </summary>
    <Fact>
    Public Sub RepairAndCompactTabRepairsTheSystemDatabaseAndCompactsABatchDatabase()
        ' A batch with two documents; the system database lacks a table of the schema.
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = Database()
        oDb.Execute("INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, CreationDate, ReceivedDate, BatchDefID, ProcessID, State, Priority) VALUES (3, 'Invoices 3', 'Invoices', '2026-12-15', '2026-12-15', 1, 1, 1, 5)", False)
        oDb.Execute("INSERT INTO Batch (BatchID, Name, ExternalBatchID, CreateDateTime) VALUES (3, 'Invoices 3', 3, '2026-12-15')", False)
        oDb.Execute("INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber) VALUES (7, 3, 0, 1)", False)
        oDb.Execute("INSERT INTO BatchDocument (DocID, BatchID, FolderID, OrderNumber) VALUES (8, 3, 0, 2)", False)
        oDb.Execute("DROP TABLE StatsFormType", False)
        oDb.Close()

        OpenMainForm()
        ' No dialog is expected; the call only arms the one-minute close for any that does appear.
        Answer()
        Field(Of TabControl)("tabMain").SelectedIndex = 4
        Dim oList As ListView = Field(Of ListView)("lstDBInfo")
        Dim astrListed As String() = oList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        Assert.Contains("ACSystem", astrListed)
        Assert.Contains("Invoices 3", astrListed)

        oList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "ACSystem").Selected = True
        Click("btnRepair_Click")
        ' Clearing first makes the batch the only selection, so compact does not act on ACSystem
        ' too.
        oList.SelectedItems.Clear()
        Dim oBatchItem As ListViewItem = oList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Invoices 3")
        ' The third column holds the batch database's file name: batch ID 3 padded to eight digits
        ' gives 00000003.mdb.
        Assert.EndsWith("00000003.mdb", oBatchItem.SubItems(2).Text)
        oBatchItem.Selected = True
        Click("btnCompact_Click")

        ' The repair gave the table back; the compact of the batch set its document numbers after the highest.
        Assert.Equal(0, CInt(Value("SELECT COUNT(*) FROM StatsFormType")))
        ' The highest DocID seeded in batch 3 is 8, so the next one is 8 + 1 = 9.
        Assert.Equal(9, CInt(Value("SELECT NextID FROM AutoNumber WHERE Type = 1 AND BatchID = 3 AND ColumnName = 'DocID'")))
    End Sub

    <Fact>
    Public Sub RepairAndCompactTabListsOnlyTheSystemDatabasesWhenSystemIsChosen()
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = Database()
        oDb.Execute("INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, CreationDate, ReceivedDate, BatchDefID, ProcessID, State, Priority) VALUES (3, 'Invoices 3', 'Invoices', '2026-12-15', '2026-12-15', 1, 1, 1, 5)", False)
        oDb.Close()

        OpenMainForm()
        Answer()
        Field(Of TabControl)("tabMain").SelectedIndex = 4
        ' Setting Checked from code raises CheckedChanged as a click does, so the list is read
        ' after the form has reacted to the choice.
        Field(Of RadioButton)("optTypeSystem").Checked = True
        Dim astrListed As String() = Field(Of ListView)("lstDBInfo").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        Assert.Contains("ACSystem", astrListed)
        Assert.DoesNotContain("Invoices 3", astrListed)
    End Sub

    ''' <summary>
    ''' Two batches of class Invoices. The release setup starts with an empty ReleaseDir, so the
    ''' final assert can only pass if the edit wrote the new folder.
    ''' </summary>
    <Fact>
    Public Sub BatchInfoEditorListsTheBatchesAndChangesTheReleaseFoldersOfOne()
        ' Batch class Invoices (document class Invoice, released by a setup) with two batches.
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = Database()
        oDb.Execute("INSERT INTO BatchDef (BatchDefID, Name) VALUES (1, 'Invoices')", False)
        oDb.Execute("INSERT INTO DocumentDef (DocDefID, BatchDefID, Name) VALUES (1, 1, 'Invoice')", False)
        oDb.Execute("INSERT INTO ReleaseSetup (RelSetupID, BatchClassName, DocumentClassName, ReleaseDir) VALUES (1, 'Invoices', 'Invoice', '')", False)
        For nBatch As Integer = 1 To 2
            oDb.Execute("INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, CreationDate, ReceivedDate, BatchDefID, ProcessID, State, Priority) VALUES (" & nBatch & ", 'Invoices " & nBatch & "', 'Invoices', '2026-12-15', '2026-12-15', 1, 1, 2, 5)", False)
        Next
        oDb.Close()

        OpenMainForm()
        Answer()
        Field(Of TabControl)("tabMain").SelectedIndex = 3
        Dim oList As ListView = Field(Of ListView)("lstBIE")
        ' Sorted before comparing, so the list's own order does not matter.
        Assert.Equal({"Invoices 1", "Invoices 2"}, oList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
        oList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Invoices 2").Selected = True
        ' The answer ignores message boxes and waits for frmBIEEdit, then fills txtRelDir and
        ' presses OK. While OK is not usable it returns False and refills the box on the next
        ' tick, which does no harm. It is set up before Click because Click blocks while the
        ' editor is open.
        Answer(Function(oForm)
                   If oForm.Name <> "frmBIEEdit" Then Return False
                   AllControls(oForm).First(Function(c) c.Name = "txtRelDir").Text = m_strRoot
                   Return Press("OK")(oForm)
               End Function)
        Click("btnEdit_Click")

        Assert.Equal(m_strRoot, CStr(Value("SELECT ReleaseDir FROM ReleaseSetup WHERE RelSetupID = 1")))
    End Sub

    ''' <summary>
    ''' The handlers are called without selecting the Support tab. Each Answer replaces the last, so
    ''' every change gets its own OK. The shared list gathers one message per change, hence the
    ''' count of 3.
    ''' </summary>
    <Fact>
    Public Sub SupportTabChangesTheDocumentBatchAndSequenceNumbersInTheDatabase()
        OpenMainForm()
        Field(Of TextBox)("txtSupUniqueDocID").Text = "500"
        Field(Of TextBox)("txtSupUniqueBatchID").Text = "100"
        Field(Of TextBox)("txtSupSequenceNumber").Text = "42"
        Dim astrMessages As New List(Of String)
        Answer(Press("OK", astrMessages))
        Click("btnSupDocIDChange_Click")
        Answer(Press("OK", astrMessages))
        Click("btnSupBatchIDChange_Click")
        Answer(Press("OK", astrMessages))
        Click("btnSupSequenceNumberChange_Click")

        Assert.Equal(3, astrMessages.Count)
        Assert.Contains("changed", astrMessages(0))
        ' Each value is read back from the row its handler changed: the AutoNumber row of type 0
        ' with an empty ColumnName for the document number, and KGlobal for the batch and sequence
        ' numbers.
        Assert.Equal(500, CInt(Value("SELECT NextID FROM AutoNumber WHERE Type = 0 AND ColumnName = ''")))
        Assert.Equal(100, CInt(Value("SELECT NextExternalBatchID FROM KGlobal")))
        Assert.Equal(42, CInt(Value("SELECT NextSequenceNumber FROM KGlobal")))
    End Sub

    ''' <summary>
    ''' Saves the machine-wide StationID and SIDCheck first, since the station change writes there.
    ''' The Finally restores them whatever the test does.
    ''' </summary>
    <Fact>
    Public Sub SiteAndStationTabChangesTheSiteInTheDatabaseAndTheStationInTheRegistry()
        Dim astrPrevious As String() = {AscentInfo.GetRegistrySetting("StationID", False), AscentInfo.GetRegistrySetting("SIDCheck", False)}
        Try
            OpenMainForm()
            Field(Of TextBox)("txtSiteID").Text = "7"
            Field(Of TextBox)("txtSiteName").Text = "Lyon"
            Answer(Press("OK"))
            Click("btnChangeSiteID_Click")
            Field(Of TextBox)("txtStationID").Text = "Scan-02"
            Answer(Press("OK"))
            Click("btnChangeStationID_Click")

            Assert.Equal(7, CInt(Value("SELECT SiteID FROM SiteInfo")))
            Assert.Equal("Lyon", CStr(Value("SELECT SiteName FROM SiteInfo")))
            Assert.Equal("Scan-02", AscentInfo.GetRegistrySetting("StationID", False))
        Finally
            Dim oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, True)
            For nIndex As Integer = 0 To 1
                Dim strName As String = {"StationID", "SIDCheck"}(nIndex)
                ' As in Dispose, a previous value that was empty or missing (Nothing = "" is True)
                ' is deleted rather than written back.
                If astrPrevious(nIndex) = "" Then oKey?.DeleteValue(strName, False) Else oKey.SetValue(strName, astrPrevious(nIndex))
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Turns the boost Enabled value off for the test and puts it back in the Finally. When there
    ''' was no Enabled value before, the whole Security Boost key is deleted.
    ''' </summary>
    <Fact>
    Public Sub DatabaseTabMovesBackToTheStandardArchitectureThroughTheDataArchitectureDialog()
        ' The move refuses Windows authentication while security boost is on: it is off here.
        Const strBoostKey As String = "Software\Galtarix Image Products\Ascent Capture\3.0\Security Boost"
        Dim oPrevious As Object = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strBoostKey)?.GetValue("Enabled")
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strBoostKey).SetValue("Enabled", 0)
        Try
            OpenMainForm()
            ' The configuration names a SQL Server; the user chooses the standard architecture and applies it.
            WriteConfig("127.0.0.1")
            ' SqlServer is checked first so that checking Standard is a change; setting Checked to
            ' the value it already has raises no CheckedChanged.
            Field(Of RadioButton)("optDBSqlServer").Checked = True
            Field(Of RadioButton)("optDBStandard").Checked = True
            Dim astrMessages As New List(Of String)
            ' Three dialogs, in order. First, Yes confirms the move. Next, OK in the data
            ' architecture dialog, pressed once it is enabled; its control texts become message 0.
            ' Last, OK on the final message box, which is message 1. The middle answer checks the
            ' form's name first, so a message box is never taken for that dialog.
            Answer(Press("Yes"),
                   Function(oForm) oForm.Name = "frmDataArchitecture" AndAlso Press("OK", astrMessages)(oForm),
                   Press("OK", astrMessages))
            Click("btnDBApply_Click")

            Assert.Contains("The standard database is in place.", astrMessages(0))
            Assert.Contains("127.0.0.1", astrMessages(1))
            Assert.True(New Galtarix.ObroVia.KfxConfig().IsAscentCaptureInstance)
        Finally
            If oPrevious Is Nothing Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strBoostKey, False)
            Else
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strBoostKey).SetValue("Enabled", oPrevious)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same setup as the test above. Here the dialog is closed with Close instead of its OK, so
    ''' only the last message box is recorded, and its text is message 0.
    ''' </summary>
    <Fact>
    Public Sub DatabaseTabKeepsAMoveThatEndedWhenItsDialogIsClosedByTheTitleBar()
        Const strBoostKey As String = "Software\Galtarix Image Products\Ascent Capture\3.0\Security Boost"
        Dim oPrevious As Object = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strBoostKey)?.GetValue("Enabled")
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strBoostKey).SetValue("Enabled", 0)
        Try
            OpenMainForm()
            WriteConfig("127.0.0.1")
            Field(Of RadioButton)("optDBSqlServer").Checked = True
            Field(Of RadioButton)("optDBStandard").Checked = True
            Dim astrMessages As New List(Of String)
            ' Once the move has ended, the dialog is closed by its title bar's close box instead of its button.
            Answer(Press("Yes"),
                   Function(oForm)
                       If oForm.Name <> "frmDataArchitecture" Then Return False
                       ' A first button whose DialogResult is still None means the move has not
                       ' ended, so the answer waits. First on the depth-first list takes the
                       ' earliest, outermost button.
                       If AllControls(oForm).OfType(Of Button)().First().DialogResult = DialogResult.None Then Return False
                       oForm.Close()
                       Return True
                   End Function,
                   Press("OK", astrMessages))
            Click("btnDBApply_Click")

            Assert.Contains("127.0.0.1", astrMessages(0))
            Assert.True(New Galtarix.ObroVia.KfxConfig().IsAscentCaptureInstance)
        Finally
            If oPrevious Is Nothing Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strBoostKey, False)
            Else
                Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strBoostKey).SetValue("Enabled", oPrevious)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub SecurityBoostTabKeepsTheAccountThatTheNextStartShows()
        Const strBoostKey As String = "Software\Galtarix Image Products\Ascent Capture\3.0\Security Boost"
        Dim bHadKey As Boolean = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strBoostKey) IsNot Nothing
        ' When the key exists, the three values are read in the order the Finally restores them; a
        ' missing value reads as Nothing.
        Dim aPrevious As Object() = If(bHadKey, {"Enabled", "UserInfo", "Password"}.Select(Function(n) Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strBoostKey).GetValue(n)).ToArray(), Nothing)
        Try
            OpenMainForm()
            Field(Of TabControl)("tabMain").SelectedIndex = 1
            Field(Of CheckBox)("chkEnableSecurityBoost").Checked = True
            Field(Of TextBox)("txtSBDomain").Text = "CORP"
            Field(Of TextBox)("txtSBUserName").Text = "scan"
            Field(Of TextBox)("txtSBPassword").Text = "pw1"
            Answer(Press("OK"))
            Click("btnSBApply_Click")
            ' Disabled before disposing, as Dispose does, so that closing the form asks nothing.
            Field(Of Button)("btnSBApply").Enabled = False
            m_oForm.Dispose()

            ' Kept in the machine's registry, and the next start shows the account on the tab.
            Assert.Equal("CORP\scan", Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strBoostKey).GetValue("UserInfo"))
            ' The second OpenMainForm sets the shared state again and makes a new form, which
            ' Dispose later disposes. The asserts read what that form loaded on its start.
            OpenMainForm()
            Field(Of TabControl)("tabMain").SelectedIndex = 1
            Assert.True(Field(Of CheckBox)("chkEnableSecurityBoost").Checked)
            Assert.Equal("CORP", Field(Of TextBox)("txtSBDomain").Text)
            Assert.Equal("scan", Field(Of TextBox)("txtSBUserName").Text)
            Assert.Equal("pw1", Field(Of TextBox)("txtSBPassword").Text)
        Finally
            If Not bHadKey Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(strBoostKey, False)
            Else
                Using oKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strBoostKey)
                    For nIndex As Integer = 0 To 2
                        Dim strName As String = {"Enabled", "UserInfo", "Password"}(nIndex)
                        ' A value that was missing before is deleted. DeleteValue with False does
                        ' not throw when it is absent.
                        If aPrevious(nIndex) Is Nothing Then oKey.DeleteValue(strName, False) Else oKey.SetValue(strName, aPrevious(nIndex))
                    Next
                End Using
            End If
        End Try
    End Sub
End Class
