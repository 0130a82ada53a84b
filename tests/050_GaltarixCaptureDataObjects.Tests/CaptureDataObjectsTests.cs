/*
 * Runs the data-object wrappers against a system database created for each test in a temporary
 * server folder that the registry names. The constructor saves the previous ServerPath, points it
 * at the folder and creates the database through a KcDatabase wrapping a new KdoDatabase.
 * OpenAgain opens a second, separate connection that plays another user or another holder of a
 * lock. Semaphore tests seize through the wrappers on those connections and call AssertFree on the
 * main connection to see whether the database lock is free again. Dispose closes the database,
 * restores or removes the registry value and deletes the folder.
 */
using System;
using System.IO;
using Galtarix.CaptureDataObjects;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;
using Xunit;

// Every test works on the system database of a server folder that the registry names
// (HKCU ServerPath), so they share one class; each test puts the previous setting back.
public class CaptureDataObjectsTests : IDisposable
{
    /// <summary>
    /// The field is static, so every instance in one run uses the same folder name. Each Dispose
    /// deletes the folder, and the next constructor's Create works in it again.
    /// </summary>
    static readonly string sm_strServer = Path.Combine(Path.GetTempPath(), "kdo-" + Guid.NewGuid().ToString("N"));

    /// <summary>
    /// Field initializers run before the constructor body, so this reads the old setting before the
    /// constructor overwrites it.
    /// </summary>
    readonly string m_strPrevious = AscentInfo.GetRegistrySetting("ServerPath", true);
    readonly KcDatabase m_oDatabase;

    public CaptureDataObjectsTests()
    {
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, true);
        KdoDatabase oDatabase = new KdoDatabase();
        m_oDatabase = new KcDatabase(ref oDatabase);
        // Create makes the system database under the folder just set in the registry. Later checks
        // rely on rows it seeds, such as two in AutoNumber and a BatchSepCode of 0.
        m_oDatabase.Create();
    }

    public void Dispose()
    {
        m_oDatabase.Close();
        m_oDatabase.Dispose();
        // An empty previous value counts as none, so the ServerPath value is deleted instead. The
        // null check and the false argument let that pass quietly when the key or the value is
        // missing.
        if (m_strPrevious != "") AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, true);
        else using (var k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, true)) k?.DeleteValue("ServerPath", false);
        Directory.Delete(sm_strServer, true);
    }

    // the wrappers take the COM object by reference, as the parts hand it over
    static KcCommand Wrap(KdoCommand o) { return new KcCommand(ref o); }
    static KcRecordset Wrap(KdoRecordset o) { return new KcRecordset(ref o); }
    static KcParameter Wrap(KdoParameter o) { return new KcParameter(ref o); }

    /// <summary>
    /// Opens a further connection, by the name "test", on a new COM database object. The caller
    /// owns it, and several tests dispose it to end a holder.
    /// </summary>
    static KcDatabase OpenAgain()
    {
        KdoDatabase oDatabase = new KdoDatabaseClass();
        var oKcDatabase = new KcDatabase(ref oDatabase);
        oKcDatabase.OpenWithName("test");
        return oKcDatabase;
    }

    [Fact]
    public void NamedProcedures_TakeTheirParameters_AndTheirRowsAreRead()
    {
        using (var oCommand = Wrap(m_oDatabase.GetNewCommand("procSetBatchSepCode", CommandType.kdoCmdStoredProc)))
        {
            // The parameter's wrapper is disposed only after Execute has run the procedure with
            // BatchSepCode 42.
            using (Wrap(oCommand.AddParameter("BatchSepCode", 42, 4, ParameterType.kdoParamInput)))
                oCommand.Execute(false);
        }
        using (var oCommand = Wrap(m_oDatabase.GetNewCommand("procGetBatchSepCode", CommandType.cmdSP)))
        using (var oRecordset = Wrap(oCommand.OpenRecordset()))
        {
            Assert.False(oRecordset.EOF);
            // Read through a recordset, the procedure returns the 42 just stored.
            Assert.Equal(42, oRecordset.get_FieldValueLong("BatchSepCode"));
        }
        // an output parameter takes the column of the same name
        using (var oCommand = Wrap(m_oDatabase.GetNewCommand("procGetBatchSepCode", CommandType.cmdSP)))
        {
            oCommand.AddParameter("BatchSepCode", null, 4, ParameterType.Output);
            // Execute(true) fills the output parameter from the column of the same name, which is
            // then read back by index 0.
            oCommand.Execute(true);
            Assert.Equal(42, oCommand.get_ParameterValue(0));
        }
        // An unknown procedure name fails at Execute with ArgumentException, not at GetNewCommand.
        using (var oCommand = Wrap(m_oDatabase.GetNewCommand("procNoSuchProcedure", CommandType.cmdSP)))
            Assert.Throws<ArgumentException>(() => oCommand.Execute(false));
    }

    [Fact]
    public void RecordsetEdits_AreWrittenToTheTable_AndSeenByTheNextOpen()
    {
        m_oDatabase.Execute("INSERT INTO AutoNumber (Type, NextID) VALUES (7, 70)", false);
        using (var oRecordset = Wrap(m_oDatabase.OpenTable("AutoNumber")))
        {
            // RowCount 3 is the new row plus the two that Create seeded.
            Assert.Equal(3, oRecordset.RowCount);
            oRecordset.MoveLast();
            Assert.Equal(7, oRecordset.get_FieldValueLong("Type"));
            oRecordset.Edit();
            oRecordset.set_FieldValue("NextID", 71);
            oRecordset.Update();
            oRecordset.MoveFirst();
            // Of the three rows, the first is deleted and a type 8 row with NextID 80 is added.
            // The remaining seeded row reads NextID 1, so, ordered by Type, the other connection
            // sees 1, 71 and 80.
            oRecordset.Delete();
            oRecordset.AddNew();
            oRecordset.set_FieldValue("Type", 8);
            oRecordset.set_FieldValue("NextID", 80);
            oRecordset.Update();
        }
        // A separate connection shows that the edits reached the table, not just this recordset.
        using (var oOther = OpenAgain())
        using (var oRecordset = Wrap(oOther.OpenRecordset("SELECT NextID FROM AutoNumber ORDER BY Type")))
        {
            string strValues = "";
            for (; !oRecordset.EOF; oRecordset.MoveNext()) strValues += oRecordset.get_FieldValueString(0) + ";";
            Assert.Equal("1;71;80;", strValues);
        }
    }

    [Fact]
    public void RowsThatTwoUsersAddAtOnce_TakeKeysOfTheirOwn()
    {
        using (var oOther = OpenAgain())
        using (var oMine = Wrap(m_oDatabase.OpenTableForInsert("Processes")))
        using (var oTheirs = Wrap(oOther.OpenTableForInsert("Processes")))
        {
            // both new rows are begun before either is written
            oMine.AddNew();
            // Both AddNew calls come before either Update, so neither connection has written a key
            // yet, and the two rows must still end up with different ProcessIDs.
            oTheirs.AddNew();
            oMine.set_FieldValue("Name", "Mine");
            oTheirs.set_FieldValue("Name", "Theirs");
            oMine.Update();
            oTheirs.Update();
            Assert.NotEqual(oMine.get_FieldValueLong("ProcessID"), oTheirs.get_FieldValueLong("ProcessID"));
        }
    }

    [Fact]
    public void RolledBackStatementsAreGone_CommittedOnesStay()
    {
        m_oDatabase.BeginTransaction();
        Assert.True(m_oDatabase.IsInTransaction);
        m_oDatabase.Execute("UPDATE BatchCatalogSettings SET BatchSepCode = 5", false);
        m_oDatabase.RollbackTransaction();
        // After the rollback, the value read through the procedure is 0 again, the freshly created
        // database's value.
        using (var oRecordset = Wrap(m_oDatabase.OpenView("procGetBatchSepCode")))
            Assert.Equal(0, oRecordset.get_FieldValueLong(0));

        m_oDatabase.BeginTransaction();
        m_oDatabase.Execute("UPDATE BatchCatalogSettings SET BatchSepCode = 6", false);
        m_oDatabase.CommitTransaction();
        // Commit ends the transaction, and the 6 written inside it stays.
        Assert.False(m_oDatabase.IsInTransaction);
        using (var oRecordset = Wrap(m_oDatabase.OpenView("procGetBatchSepCode")))
            Assert.Equal(6, oRecordset.get_FieldValueLong(0));
    }

    [Fact]
    public void SchemaNamesTheTablesFieldsAndKeys()
    {
        KfxTable oTable = m_oDatabase.Schema.get_Table("Semaphore");
        Assert.Equal("SemaphoreName", oTable.get_Field(0).Name);
        // Fields are found by index or by name, and SeizedAt is a date-time column.
        Assert.Equal(KfxDataType.kdtDateTime, oTable.get_Field("SeizedAt").DataType);
        Assert.Equal("SemaphoreName", oTable.PrimaryKeyConstraint.get_Field(0));
        Assert.NotNull(m_oDatabase.Schema.get_Procedure("procGetBatchSepCode"));
    }

    [Fact]
    public void AdminSemaphores_AreRefusedWhileAnotherHolderHasThem()
    {
        using (var oAdmin = new AdminSemaphore(OpenAgain()))
        {
            oAdmin.Seize();
            Assert.True(oAdmin.Seized);
            oAdmin.Relinquish();
        }

        // The main connection holds the explicit semaphore under the name that BatchClassSemaphore
        // uses for ID 7, the form AssertFree's names below also take.
        KdoSemaphore oHolder = m_oDatabase.GetSemaphore(SemaphoreType.SemaphoreTypeExplicit, "BatchClassID=7");
        oHolder.Seize(true, 0, 0);
        using (var oBatchClass = new BatchClassSemaphore(OpenAgain()))
        {
            // The seize is refused while the lock is held, its message carries the holder's
            // LastOwner, and Seized stays false. Once the holder lets go, the same call succeeds.
            var oRefused = Assert.ThrowsAny<KfxException>(() => oBatchClass.Seize(7));
            Assert.Contains(oHolder.LastOwner, oRefused.Message);
            Assert.False(oBatchClass.Seized);
            oHolder.Relinquish();
            oBatchClass.Seize(7);
            Assert.True(oBatchClass.Seized);
            oBatchClass.Relinquish();
        }
    }

    // another holder can take the name only once the last counted holder of this process let go
    void AssertFree(string strName)
    {
        KdoSemaphore oOther = m_oDatabase.GetSemaphore(SemaphoreType.SemaphoreTypeExplicit, strName);
        oOther.Seize(true, 0, 0);
        oOther.Relinquish();
    }

    [Fact]
    public void CountedSemaphores_FreeTheDatabaseLock_WhenTheLastHolderLetsGo()
    {
        var oFirst = new AdminSemaphore(OpenAgain());
        var oSecond = new AdminSemaphore(OpenAgain());
        oFirst.Seize();
        oSecond.Seize();
        oFirst.Relinquish();
        oSecond.Relinquish();
        oFirst.Dispose();
        oSecond.Dispose();
        // Two AdminSemaphores on separate connections both seize. The database lock under the name
        // "1" must be free once both have let go and been disposed.
        AssertFree("1");

        // freed in the order taken, as 038's import and export locks are
        var oBatchClass = new BatchClassSemaphore(OpenAgain());
        var oAgain = new BatchClassSemaphore(OpenAgain());
        oBatchClass.Seize(8);
        oAgain.Seize(8);
        // Neither holder is relinquished. Disposing them, the first seizer first, still frees ID
        // 8.
        oBatchClass.Dispose();
        oAgain.Dispose();
        AssertFree("BatchClassID=8");

        using (var oDocClass = new DocumentClassSemaphore(OpenAgain()))
        {
            oDocClass.Seize(3);
            // The inner holder is disposed before the outer one, in reverse order, and ID 3 is
            // still free afterwards.
            using (var oInner = new DocumentClassSemaphore(OpenAgain()))
                oInner.Seize(3);
        }
        AssertFree("DocumentClassID=3");
    }

    [Fact]
    public void ClassSemaphore_SeizingAnotherID_LocksThatIDInTheDatabase()
    {
        using (var oBatchClass = new BatchClassSemaphore(OpenAgain()))
        {
            oBatchClass.Seize(9);
            oBatchClass.Relinquish();
            // Seizing 10 after letting 9 go moves the lock: another holder can take 9 but not 10.
            oBatchClass.Seize(10);
            AssertFree("BatchClassID=9");
            KdoSemaphore oOther = m_oDatabase.GetSemaphore(SemaphoreType.SemaphoreTypeExplicit, "BatchClassID=10");
            Assert.Throws<System.Runtime.InteropServices.COMException>(() => oOther.Seize(true, 0, 0));
        }
    }
}
