/*
 * Drives the COM class of the administration dialogs end to end. Each test builds a database under
 * a temporary root, opens an export, import or plug-in dialog through AdminDialogCom, and lets a
 * Windows Forms timer act on that dialog while the COM call blocks. Field initializers capture
 * ServerPath, LocalPath and whether the per-user dialog key existed; the constructor moves
 * LocalPath into the root, and Dispose restores or deletes each value, drops the dialog key if it
 * was new and removes the root. CreateDatabase repoints ServerPath before creating, and the tests
 * rely on this to move from the export database to the import one. Message boxes that WhenShown
 * catches are kept in m_oMessages for the assertions.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Galtarix.AbsDB;
using Galtarix.AdminDialogs;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;
using Microsoft.Win32;
using Xunit;
using Admin = Galtarix.Capture.AdminModule.InteropServices;

// The tests write the registry (ServerPath, LocalPath, the validation plug-ins), so they share one class.
// Each plays Administration: it calls the COM class, and a timer plays the user on the dialog it opens.
public class AdminDialogsTests : IDisposable
{
    const string cm_strPlugins = @"Software\Galtarix Image Products\Validation Plugins";
    readonly string m_strRoot = Path.Combine(Path.GetTempPath(), "admindlg-" + Guid.NewGuid().ToString("N"));
    /// <summary>
    /// Read when the instance is built, before the constructor changes LocalPath; Dispose treats an
    /// empty string as a value that was absent.
    /// </summary>
    readonly string m_strServerPath = AscentInfo.GetRegistrySetting("ServerPath", true);
    readonly string m_strLocalPath = AscentInfo.GetRegistrySetting("LocalPath", true);
    readonly List<string> m_oMessages = new List<string>();
    /// <summary>
    /// Records whether the dialog settings key existed, so that Dispose only removes it when a test
    /// created it.
    /// </summary>
    readonly bool m_bHadDialogs = Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU + @"\Galtarix Capture Administration") != null;

    public AdminDialogsTests()
    {
        // Every test's local files go under the temporary root.
        AscentInfo.SetRegistrySetting("LocalPath", Path.Combine(m_strRoot, "Local"), true);
    }

    public void Dispose()
    {
        // CreateSubKey opens the user key for writing and creates it if it is missing.
        using (RegistryKey k = Registry.CurrentUser.CreateSubKey(AscentInfo.AscentHKCU))
        {
            // A value that was absent goes again, and so do the dialogs' remembered ticks.
            if (m_strServerPath == "") k.DeleteValue("ServerPath", false); else k.SetValue("ServerPath", m_strServerPath);
            if (m_strLocalPath == "") k.DeleteValue("LocalPath", false); else k.SetValue("LocalPath", m_strLocalPath);
            if (!m_bHadDialogs) k.DeleteSubKeyTree("Galtarix Capture Administration", false);
        }
        // A test may fail before anything is written under the root, so the folder may not exist.
        if (Directory.Exists(m_strRoot))
            Directory.Delete(m_strRoot, true);
    }

    static KdoDatabase CreateDatabase(string strServer)
    {
        // ServerPath is set first, so the database created next is the one under strServer.
        AscentInfo.SetRegistrySetting("ServerPath", strServer, true);
        KdoDatabase oDb = new KdoDatabaseClass();
        // Create leaves the database open: callers add rows without calling Open and close it
        // themselves.
        oDb.Create();
        return oDb;
    }

    /// <summary>
    /// Adds a batch class and one document class named after it, linked through the new BatchDefID.
    /// </summary>
    static void AddBatchClass(KdoDatabase oDb, string strName)
    {
        KdoRecordset oRs = oDb.OpenTable("BatchDef");
        oRs.AddNew();
        oRs.set_FieldValue("Name", strName);
        oRs.Update();
        // The new ID is read back by name, so the name has to be unique in BatchDef.
        int nID = oDb.OpenRecordset("SELECT BatchDefID FROM BatchDef WHERE Name = '" + strName + "'").get_FieldValueLong("BatchDefID");
        oRs = oDb.OpenTable("DocumentDef");
        oRs.AddNew();
        oRs.set_FieldValue("BatchDefID", nID);
        oRs.set_FieldValue("Name", strName + " Document");
        oRs.Update();
    }

    /// <summary>
    /// Takes alternating column names and values, so it needs an even count of arguments.
    /// </summary>
    static void AddRow(KdoDatabase oDb, string strTable, params object[] oNamesAndValues)
    {
        KdoRecordset oRs = oDb.OpenTable(strTable);
        oRs.AddNew();
        for (int i = 0; i < oNamesAndValues.Length; i += 2)
            oRs.set_FieldValue((string)oNamesAndValues[i], oNamesAndValues[i + 1]);
        oRs.Update();
    }

    static T Find<T>(Form oForm, string strName) where T : Control
    {
        // Find with true also searches nested containers, and Single throws unless exactly one
        // control has that name.
        return (T)oForm.Controls.Find(strName, true).Single();
    }

    /// <summary>Acts once on the first shown dialog of type TForm; message boxes shown meanwhile are noted and closed. Dispose stops it.</summary>
    Timer WhenShown<TForm>(Action<TForm> oUser) where TForm : Form
    {
        // A Windows Forms timer ticks on the message loop of the thread that started it, so it
        // runs while the modal dialog of the COM call pumps messages.
        Timer oTimer = new Timer { Interval = 200 };
        // Captured by the handler, so the action runs once even if the dialog stays open through
        // later ticks.
        bool bDone = false;
        oTimer.Tick += delegate
        {
            // ToArray takes a snapshot, because closing a message box changes OpenForms during the
            // loop.
            foreach (Form oForm in Application.OpenForms.Cast<Form>().ToArray())
            {
                if (!bDone && oForm is TForm && oForm.Visible)
                {
                    bDone = true;
                    // Run from the message loop, so that the timer keeps ticking while the action waits on a message box.
                    oForm.BeginInvoke(new Action(() => oUser((TForm)oForm)));
                }
                else if (oForm.GetType().Name == "MessageBoxForm")
                {
                    // The message box keeps its text in a private msgbox_text field; if that field
                    // is not found, the window title is noted instead.
                    FieldInfo oText = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    m_oMessages.Add(oText != null ? (string)oText.GetValue(oForm) : oForm.Text);
                    // Closing the box lets the code that showed it carry on.
                    oForm.Close();
                }
            }
        };
        oTimer.Start();
        // Returned for the caller's using, whose Dispose stops the ticks once the COM call has
        // returned.
        return oTimer;
    }

    [Fact]
    public void BatchClasses_ExportedToACab_ImportIntoANewDatabase()
    {
        KdoDatabase oDb = CreateDatabase(Path.Combine(m_strRoot, "Server"));
        AddBatchClass(oDb, "Invoices");
        AddBatchClass(oDb, "Orders");
        // Invoices has a queue of a custom module, process 15001 here.
        AddRow(oDb, "Processes", "ProcessID", 15001, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit", "Custom", true);
        // Makes the custom process the first queue of Invoices, matched by the same name and
        // UniqueID as the process row.
        AddRow(oDb, "BatchDefQueue", "BatchDefID", oDb.OpenRecordset("SELECT BatchDefID FROM BatchDef WHERE Name = 'Invoices'").get_FieldValueLong("BatchDefID"),
               "Sequence", 1, "ProcessID", 15001, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit");
        // Closed, so the dialog's session opens the database by itself.
        oDb.Close();
        string strCab = Path.Combine(m_strRoot, "Classes.cab");
        IAdminDialogCom oCom = new AdminDialogCom();

        int nResult, nCount;
        int[] nIDs;
        string[] strNames;
        using (WhenShown<BatchExportDialog>(oDialog =>
        {
            // Adds every class, clears both profile ticks so only classes are exported, names the
            // cab, then exports.
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<CheckBox>(oDialog, "chkExportKCNSProfiles").Checked = false;
            Find<CheckBox>(oDialog, "chkExportUserProfiles").Checked = false;
            Find<TextBox>(oDialog, "txtSaveAs").Text = strCab;
            Find<Button>(oDialog, "buttonExport").PerformClick();
        }))
            nResult = oCom.ShowBatchExportDialog(new AbsAdminSession(), out nIDs, out strNames, out nCount);
        // The dialog returns OK, and the two class names come back through the out parameters.
        Assert.Equal((int)DialogResult.OK, nResult);
        Assert.Equal(new[] { "Invoices", "Orders" }, strNames);
        string[] strUsers, strGroups, strOldNames;
        // Finishes the export; the cab path typed into the dialog comes back as the last out
        // value.
        oCom.CloseExportDialog(false, out strUsers, out strGroups, out string strCabName);
        Assert.Equal(strCab, strCabName);
        // The noted messages serve as the failure text, so a dialog error shows in the test
        // output.
        Assert.True(File.Exists(strCab), string.Join(" | ", m_oMessages));

        // A second, empty database under NewServer; from here on, ServerPath points at it.
        KdoDatabase oNew = CreateDatabase(Path.Combine(m_strRoot, "NewServer"));
        // Here the module is process 15003.
        AddRow(oNew, "Processes", "ProcessID", 15003, "Name", "Parcel Audit", "UniqueID", "Parcel.Audit", "Custom", true);
        oNew.Close();
        bool bCatalogUpdated;
        using (WhenShown<BatchImportDialog>(oDialog =>
        {
            // The cab offers both exported classes.
            Assert.Equal(2, Find<ListBox>(oDialog, "lstAvailableBC").Items.Count);
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<Button>(oDialog, "buttonImport").PerformClick();
        }))
            nResult = oCom.ShowBatchImportDialog(strCab, new AbsAdminSession(), out nIDs, out strOldNames, out nCount, out bCatalogUpdated, out strNames, out strUsers, out strGroups);
        Assert.Equal((int)DialogResult.OK, nResult);
        Assert.Equal(2, nCount);
        Assert.True(bCatalogUpdated);

        List<string> oImported = new AbsAdminSession().GetBatchDefColl(2, AbsCollType.AbsCollNames).Select(o => o.Name).ToList();
        Assert.Equal(new[] { "Invoices", "Orders" }, oImported);
        Assert.Equal(oImported, strNames.OrderBy(s => s));
        // Every returned ID is non-zero, so each class got a row in the new database.
        Assert.All(nIDs, nID => Assert.NotEqual(0, nID));
        // The licence server refuses the profile update after the import; the user is told.
        Assert.Contains(m_oMessages, s => s.Contains("license server"));
        // The custom module's queue is this database's process of that module.
        oNew.Open();
        // The queue points to 15003, this database's process for the module, not the exporting
        // database's 15001, so the module is matched by its name or UniqueID and not by its
        // numeric ID.
        Assert.Equal(15003, oNew.OpenRecordset("SELECT ProcessID FROM BatchDefQueue INNER JOIN BatchDef ON BatchDefQueue.BatchDefID = BatchDef.BatchDefID WHERE BatchDef.Name = 'Invoices'").get_FieldValueLong("ProcessID"));
        oNew.Close();

        // Imported again in Rename mode: the names and IDs of the new copies come back.
        using (WhenShown<BatchImportDialog>(oDialog =>
        {
            // Rename mode imports the same classes again as new copies beside the first ones.
            Find<RadioButton>(oDialog, "optBCRename").Checked = true;
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<Button>(oDialog, "buttonImport").PerformClick();
        }))
            oCom.ShowBatchImportDialog(strCab, new AbsAdminSession(), out nIDs, out strOldNames, out nCount, out bCatalogUpdated, out strNames, out strUsers, out strGroups);
        // The copies are the classes whose names were not present after the first import.
        List<AbsBatchDef> oCopies = new AbsAdminSession().GetBatchDefColl(2, AbsCollType.AbsCollNames).Where(o => !oImported.Contains(o.Name)).ToList();
        Assert.Equal(oCopies.Select(o => o.Name), strNames.OrderBy(s => s));
        // IDs are compared sorted, since the two lists need not share an order.
        Assert.Equal(oCopies.Select(o => o.BatchDefID).OrderBy(n => n), nIDs.OrderBy(n => n));
    }

    [Fact]
    public void Export_OfABatchClassDeletedMeanwhile_AbortsAndFreesTheOthersLocks()
    {
        KdoDatabase oDb = CreateDatabase(Path.Combine(m_strRoot, "Server"));
        AddBatchClass(oDb, "Invoices");
        AddBatchClass(oDb, "Orders");
        oDb.Close();
        IAdminDialogCom oCom = new AdminDialogCom();
        int nResult;
        using (WhenShown<BatchExportDialog>(oDialog =>
        {
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            // Orders is deleted after it was picked but before Export, so the export meets a class
            // that no longer exists.
            oDb.Open();
            oDb.Execute("DELETE FROM BatchDef WHERE Name = 'Orders'", false);
            oDb.Close();
            Find<TextBox>(oDialog, "txtSaveAs").Text = Path.Combine(m_strRoot, "Classes.cab");
            Find<Button>(oDialog, "buttonExport").PerformClick();
        }))
            nResult = oCom.ShowBatchExportDialog(new AbsAdminSession(), out int[] nIDs, out string[] strNames, out int nCount);
        // The dialog is closed even after the abort, before the lock check below.
        oCom.CloseExportDialog(true, out string[] strUsers, out string[] strGroups, out string strCabName);
        Assert.Equal((int)DialogResult.Abort, nResult);
        oDb.Open();
        try
        {
            // No semaphore row named BatchClassID=... may remain, so the lock taken on Invoices
            // was freed too.
            Assert.Equal(0, oDb.OpenRecordset("SELECT * FROM Semaphore WHERE SemaphoreName LIKE 'BatchClassID=%'").RowCount);
        }
        finally
        {
            oDb.Close();
        }
    }

    [Fact]
    public void AdministrationMadeBatchClass_ExportedAndImportedIntoANewDatabase_ArrivesOnceWithItsDocumentClass()
    {
        CreateDatabase(Path.Combine(m_strRoot, "Server")).Close();
        // As the custom-module example's setup does it, through the Administration's module API.
        using (var oLogin = new Admin.AdminLogin())
        {
            // Logs in as the current operating-system user with an empty password.
            Admin.IAdminApplication oApp = oLogin.Login(Environment.UserName, "");
            oApp.CreateFieldType("Number Text");
            oApp.CreateDocumentClass("Invoice Document");
            var oDoc = (Admin.DocumentClass)((Admin.DocumentClasses)oApp.DocumentClasses)["Invoice Document"];
            Admin.IFieldType oText = ((Admin.FieldTypes)oApp.FieldTypes)["Number Text"];
            // The interop method takes the field type by reference, hence the local variable.
            oDoc.CreateIndexField("Number", ref oText);
            oDoc.CreateFormType("Invoice");
            oApp.CreateBatchClass("Invoices");
            var oClass = (Admin.BatchClass)((Admin.BatchClasses)oApp.BatchClasses)["Invoices"];
            Admin.IDocumentClass oDocClass = oDoc;
            oClass.InsertDocumentClass(ref oDocClass);
            // Each queue is placed after the previous one, starting with none, which gives Scan,
            // then Export.
            Admin.IQueue oPrevious = null;
            foreach (string strQueue in new[] { "Scan", "Export" })
            {
                Admin.IQueue oQueue = ((Admin.Queues)oApp.Queues)[strQueue];
                oClass.AssignQueue(ref oQueue, ref oPrevious);
                oPrevious = oQueue;
            }
            oClass.Publish();
            // Publishing has to succeed before the class can be exported.
            Assert.True(oClass.PublishStatus);
        }
        // Its setup as 052 exports it takes this site's regional settings, as 048 converts an arriving batch class.
        string strSetup = Path.Combine(m_strRoot, "Setup.xml");
        KdoDatabase oSource = new KdoDatabaseClass();
        oSource.Open();
        using (var oConverter = new Galtarix.DBCopy.DbXmlConverter())
            oConverter.ExportSetupToXml(oSource, strSetup, 0, 0);
        oSource.Close();
        // ValidationType.None converts the setup file without schema validation.
        new Galtarix.DBCopy.RegionalConverter().SetupXMLFileToLocal(strSetup, System.Xml.ValidationType.None);
        string strCab = Path.Combine(m_strRoot, "Classes.cab");
        IAdminDialogCom oCom = new AdminDialogCom();
        int nCount;
        int[] nIDs;
        string[] strNames, strUsers, strGroups, strOldNames;
        using (WhenShown<BatchExportDialog>(oDialog =>
        {
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<TextBox>(oDialog, "txtSaveAs").Text = strCab;
            Find<Button>(oDialog, "buttonExport").PerformClick();
        }))
            oCom.ShowBatchExportDialog(new AbsAdminSession(), out nIDs, out strNames, out nCount);
        oCom.CloseExportDialog(false, out strUsers, out strGroups, out string strCabName);
        Assert.True(File.Exists(strCab), string.Join(" | ", m_oMessages));

        CreateDatabase(Path.Combine(m_strRoot, "NewServer")).Close();
        using (WhenShown<BatchImportDialog>(oDialog =>
        {
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<Button>(oDialog, "buttonImport").PerformClick();
        }))
            oCom.ShowBatchImportDialog(strCab, new AbsAdminSession(), out nIDs, out strOldNames, out nCount, out bool bCatalogUpdated, out strNames, out strUsers, out strGroups);
        // One class arrived, not two.
        Assert.Equal(1, nCount);
        KdoDatabase oNew = new KdoDatabaseClass();
        oNew.Open();
        try
        {
            // Inner joins give one row per class, document class and index field, so a single row
            // means no duplicate class or document class.
            KdoRecordset oRows = oNew.OpenRecordset("SELECT BatchDef.Name AS Class, DocumentDef.Name AS Document, IndexFieldDef.Name AS Field FROM BatchDef " +
                "INNER JOIN DocumentDef ON BatchDef.BatchDefID = DocumentDef.BatchDefID INNER JOIN IndexFieldDef ON DocumentDef.DocDefID = IndexFieldDef.DocDefID");
            var oFound = new List<string>();
            // Walks the recordset until EOF and collects one Class/Document/Field text per row.
            for (; !oRows.EOF; oRows.MoveNext())
                oFound.Add(oRows.get_FieldValueString("Class") + "/" + oRows.get_FieldValueString("Document") + "/" + oRows.get_FieldValueString("Field"));
            Assert.Equal(new[] { "Invoices/Invoice Document/Number" }, oFound);
        }
        finally
        {
            oNew.Close();
        }
    }

    /// <summary>The export dialog keeps its ticks per user (DialogPersist); without them it shows its defaults.</summary>
    static void ForgetExportDialogTicks()
    {
        // Any subkey whose name ends in " Administration", in any case, counts as a dialog
        // settings key, and its BatchExportDialog subtree is removed if it is there.
        using (RegistryKey oKey = Registry.CurrentUser.OpenSubKey(@"Software\Galtarix Image Products\Ascent Capture", true))
            if (oKey != null)
                foreach (string strApp in oKey.GetSubKeyNames().Where(s => s.EndsWith(" Administration", StringComparison.OrdinalIgnoreCase)))
                    oKey.DeleteSubKeyTree(strApp + @"\BatchExportDialog", false);
    }

    [Fact]
    public void BatchClasses_ExportedWithTheDefaultTicks_WriteTheCabWithTheProfiles()
    {
        // Cleared before and after, so ticks left by other tests cannot change the defaults seen
        // here.
        ForgetExportDialogTicks();
        KdoDatabase oDb = CreateDatabase(Path.Combine(m_strRoot, "Server"));
        AddBatchClass(oDb, "Invoices");
        oDb.Close();
        string strCab = Path.Combine(m_strRoot, "Classes.cab");
        IAdminDialogCom oCom = new AdminDialogCom();

        int nResult, nCount;
        int[] nIDs;
        string[] strNames;
        bool bSiteProfiles = false, bUserProfiles = false;
        using (WhenShown<BatchExportDialog>(oDialog =>
        {
            // The checkbox states are read before anything is clicked, so they are the defaults.
            bSiteProfiles = Find<CheckBox>(oDialog, "chkExportKCNSProfiles").Checked;
            bUserProfiles = Find<CheckBox>(oDialog, "chkExportUserProfiles").Checked;
            Find<Button>(oDialog, "buttonAddAll").PerformClick();
            Find<TextBox>(oDialog, "txtSaveAs").Text = strCab;
            Find<Button>(oDialog, "buttonExport").PerformClick();
        }))
            nResult = oCom.ShowBatchExportDialog(new AbsAdminSession(), out nIDs, out strNames, out nCount);
        Assert.True(bSiteProfiles && bUserProfiles);
        Assert.Equal((int)DialogResult.OK, nResult);
        oCom.CloseExportDialog(false, out string[] strUsers, out string[] strGroups, out string strCabName);
        ForgetExportDialogTicks();
        Assert.True(File.Exists(strCab), string.Join(" | ", m_oMessages));
        // The cabinet is stored uncompressed: the profile files and their rows are in it as written.
        string strContent = File.ReadAllText(strCab, System.Text.Encoding.GetEncoding("iso-8859-1"));
        Assert.Contains("KCNSProfiles.xml", strContent);
        Assert.Contains("<SiteProfile Name=\"Default\"", strContent);
        Assert.Contains("<Profile Name=\"Administrator\"", strContent);
    }

    /// <summary>Exports, with the default ticks, the profiles of a database with two users, the first in a group added after him; returns the cab and the exported user and group names.</summary>
    string ExportUserProfiles(out string[] strUsers, out string[] strGroups)
    {
        ForgetExportDialogTicks();
        KdoDatabase oDb = CreateDatabase(Path.Combine(m_strRoot, "Server"));
        // Three profile rows in this order: a user, a group, then a second user.
        foreach (string strValues in new[] { "false, 'jdoe', 'John Doe'", "true, '', 'Clerks'", "false, 'asmith', 'Ann Smith'" })
            oDb.Execute("INSERT INTO Profiles (IsGroup, UserID, Name) VALUES (" + strValues + ")", false);
        // The new database already holds two profiles, so the first inserted user gets key 3 and
        // the group gets 4.
        oDb.Execute("INSERT INTO UserGroups (UserProfilePrimaryKey, GroupProfilePrimaryKey) VALUES (3, 4)", false);
        oDb.Close();
        string strCab = Path.Combine(m_strRoot, "Profiles.cab");
        IAdminDialogCom oCom = new AdminDialogCom();
        using (WhenShown<BatchExportDialog>(oDialog =>
        {
            // No classes are added: only the default profile ticks decide what this export holds.
            Find<TextBox>(oDialog, "txtSaveAs").Text = strCab;
            Find<Button>(oDialog, "buttonExport").PerformClick();
        }))
            oCom.ShowBatchExportDialog(new AbsAdminSession(), out int[] nIDs, out string[] strNames, out int nCount);
        // The exported user and group names come back when the dialog is closed.
        oCom.CloseExportDialog(false, out strUsers, out strGroups, out string strCabName);
        ForgetExportDialogTicks();
        return strCab;
    }

    int ImportUserProfiles(string strCab, out string[] strUsers, out string[] strGroups)
    {
        CreateDatabase(Path.Combine(m_strRoot, "NewServer")).Close();
        using (WhenShown<BatchImportDialog>(oDialog =>
        {
            // User profile import is ticked explicitly before Import is clicked.
            Find<CheckBox>(oDialog, "chkImportUserProfiles").Checked = true;
            Find<Button>(oDialog, "buttonImport").PerformClick();
        }))
            return new AdminDialogCom().ShowBatchImportDialog(strCab, new AbsAdminSession(), out int[] nIDs, out string[] strOldNames, out int nCount, out bool bCatalogUpdated, out string[] strNames, out strUsers, out strGroups);
    }

    [Fact]
    public void UserProfiles_ExportedToACab_ImportIntoANewDatabaseWithTheirMemberships()
    {
        string strCab = ExportUserProfiles(out string[] strUsers, out string[] strGroups);
        // The existing Administrator and Everyone profiles are exported along with the inserted
        // ones.
        Assert.Equal(new[] { "Administrator", "jdoe", "asmith" }, strUsers);
        Assert.Equal(new[] { "Everyone", "Clerks" }, strGroups);

        Assert.Equal((int)DialogResult.OK, ImportUserProfiles(strCab, out strUsers, out strGroups));
        // Only the inserted profiles are reported as imported, since Administrator and Everyone
        // already exist in the new database.
        Assert.Equal(new[] { "jdoe", "asmith" }, strUsers);
        Assert.Equal(new[] { "Clerks" }, strGroups);
        KdoDatabase oNew = new KdoDatabaseClass();
        oNew.Open();
        try
        {
            // Two existing profiles plus three imported ones make 5 rows.
            Assert.Equal(5, oNew.OpenRecordset("SELECT * FROM Profiles").RowCount);
            int nUser = oNew.OpenRecordset("SELECT * FROM Profiles WHERE UserID = 'jdoe'").get_FieldValueLong("ProfilePrimaryKey");
            int nGroup = oNew.OpenRecordset("SELECT * FROM Profiles WHERE Name = 'Clerks'").get_FieldValueLong("ProfilePrimaryKey");
            // The membership survives with the new database's keys, whatever values those turned
            // out to be.
            Assert.Equal(1, oNew.OpenRecordset("SELECT * FROM UserGroups WHERE UserProfilePrimaryKey = " + nUser + " AND GroupProfilePrimaryKey = " + nGroup).RowCount);
        }
        finally
        {
            oNew.Close();
        }
    }

    [Fact]
    public void UserProfiles_WhoseImportFails_ShowTheImportsMessage()
    {
        string strCab = ExportUserProfiles(out string[] strUsers, out string[] strGroups);
        // The cabinet is stored uncompressed: a membership comes to name a group of the same length that the package lacks.
        System.Text.Encoding oLatin1 = System.Text.Encoding.GetEncoding("iso-8859-1");
        // Reading and writing in Latin-1 leaves every other byte of the file as it was.
        File.WriteAllText(strCab, File.ReadAllText(strCab, oLatin1).Replace("GroupProfilePrimaryKey=\"Clerks\"", "GroupProfilePrimaryKey=\"Typist\""), oLatin1);

        // A failed profile import returns Cancel, and its message is caught from the message box.
        Assert.Equal((int)DialogResult.Cancel, ImportUserProfiles(strCab, out strUsers, out strGroups));
        Assert.Contains(m_oMessages, s => s.StartsWith("The value Typist of GroupProfilePrimaryKey has no ProfilePrimaryKey in table Profile."));
    }

    [Fact]
    public void Import_OfAFileThatIsNoCabinet_ShowsWhyAndAborts()
    {
        CreateDatabase(Path.Combine(m_strRoot, "Server")).Close();
        string strFile = Path.Combine(m_strRoot, "Notes.cab");
        File.WriteAllText(strFile, "not a cabinet");
        int nResult;
        // The action does nothing on the dialog; only the message boxes are handled.
        using (WhenShown<BatchImportDialog>(oDialog => { }))
            nResult = new AdminDialogCom().ShowBatchImportDialog(strFile, new AbsAdminSession(), out int[] nIDs, out string[] strOldNames, out int nCount, out bool bCatalogUpdated, out string[] strNames, out string[] strUsers, out string[] strGroups);
        // A file that is no cabinet aborts the import, and the message names the file.
        Assert.Equal((int)DialogResult.Abort, nResult);
        Assert.Contains(strFile + " is not a cabinet file.", m_oMessages);
    }

    [Fact]
    public void ExternalFieldDialog_ListsTheRegisteredPlugins()
    {
        // Each plug-in is a subkey of the machine key with Name and Assembly values; the Test
        // prefix names the subkeys the finally block deletes.
        using (RegistryKey oKey = Registry.LocalMachine.CreateSubKey(cm_strPlugins))
        {
            foreach (string strName in new[] { "Alpha", "Beta" })
                using (RegistryKey oPlugin = oKey.CreateSubKey("Test" + strName))
                {
                    oPlugin.SetValue("Name", strName);
                    oPlugin.SetValue("Assembly", strName + ".dll");
                }
        }
        try
        {
            string[] strListed = null;
            AbsFieldDef oField;
            using (WhenShown<ExternalFieldDialog>(oDialog =>
            {
                ListBox oList = Find<ListBox>(oDialog, "extFieldList");
                strListed = oList.Items.Cast<object>().Select(o => o.ToString()).ToArray();
                // Beta is selected by its position in the listed text.
                oList.SelectedIndex = Array.IndexOf(strListed, "Beta");
                Find<Button>(oDialog, "btnOk").PerformClick();
            }))
                oField = new AdminDialogCom().ShowExternalFieldDialog(new AbsAdminSession());
            Assert.Contains("Alpha", strListed);
            Assert.Contains("Beta", strListed);
            // The returned field definition takes its name and assembly from the selected
            // plug-in's registry values.
            Assert.Equal("Beta", oField.Name);
            Assert.Equal("Beta.dll", oField.Assembly);
        }
        finally
        {
            using (RegistryKey oKey = Registry.LocalMachine.OpenSubKey(cm_strPlugins, true))
            {
                // Removed whether or not the assertions passed.
                oKey.DeleteSubKeyTree("TestAlpha");
                oKey.DeleteSubKeyTree("TestBeta");
            }
        }
    }
}
