/*
 * Checks the schema upgrader by first taking a freshly created database back to an older schema
 * version, then running Update or UpdateStatisticalDB from the version the database reports. The
 * constructor points the registry's ServerPath at a temporary folder, writes a minimal
 * Config/ACConfig.xml and creates the database. Downgrade runs the upgrader towards the older
 * version and drops each table that the older schema lacks. Each test then adds rows in the older
 * shape, upgrades and reads single values with Value, and no ERR_ file may appear in the Logs
 * folder. Dispose closes the database, restores or removes the registry value and deletes the
 * folder.
 */
using System;
using System.IO;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;
using Xunit;

/// <summary>The schema upgrader on a standard database of this machine.</summary>
public class UpdaterTests : IDisposable
{
    readonly string m_strServer = Path.Combine(Path.GetTempPath(), "dbmaint-" + Guid.NewGuid().ToString("N"));
    /// <summary>
    /// The setting is read at field initialization, before the constructor changes it, so Dispose
    /// can put it back.
    /// </summary>
    readonly string m_strPrevious = AscentInfo.GetRegistrySetting("ServerPath", true);
    readonly KdoDatabase m_oDatabase;

    public UpdaterTests()
    {
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, true);
        Directory.CreateDirectory(Path.Combine(m_strServer, "Config"));
        // ACConfig.xml exists before Create, with no options set. One test rewrites it to turn an
        // option off before upgrading.
        File.WriteAllText(Path.Combine(m_strServer, "Config", "ACConfig.xml"), "<ACConfig />");
        m_oDatabase = new KdoDatabase();
        m_oDatabase.Create();
    }

    public void Dispose()
    {
        m_oDatabase.Close();
        if (m_strPrevious != "") AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, true);
        else using (var k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, true)) k?.DeleteValue("ServerPath", false);
        Directory.Delete(m_strServer, true);
    }

    /// <summary>
    /// Builds a schema version from plain numbers by casting them to the version and service pack
    /// enums, e.g. Version(28, 0).
    /// </summary>
    static KfxSchemaVersion Version(int nDatabaseVersion, int nServicePack)
    {
        return new KfxSchemaVersionClass { DatabaseVersion = (KfxDatabaseVersion)nDatabaseVersion, ServicePackNumber = (KfxServicePackNum)nServicePack };
    }

    /// <summary>
    /// The database taken back to an older version as -unpatchAll takes it back, without the tables
    /// (of the statistics, with bStatistics) that the older version lacks.
    /// </summary>
    void Downgrade(KfxSchemaVersion oOld, bool bStatistics)
    {
        Galtarix.DatabaseMaintenance.Updater oUpdater = new Galtarix.DatabaseMaintenance.Updater(m_oDatabase);
        // Both schemas are taken up front: the present version's schema (or its statistics
        // schema), and the older version's.
        KfxSchema oNew = bStatistics ? m_oDatabase.Dbms.GetStatsSchemaWithDatabaseVersion(m_oDatabase.CurrentSchemaVersion.DatabaseVersion, m_oDatabase.CurrentSchemaVersion.ServicePackNumber) : m_oDatabase.Schema;
        KfxSchema oOlder = bStatistics ? m_oDatabase.Dbms.GetStatsSchemaWithDatabaseVersion(oOld.DatabaseVersion, oOld.ServicePackNumber) : m_oDatabase.Dbms.GetSchemaWithDatabaseVersion(oOld.DatabaseVersion, oOld.ServicePackNumber);
        // Update and UpdateStatisticalDB get the newer version first and the older one second,
        // which takes the database down.
        if (bStatistics)
            oUpdater.UpdateStatisticalDB(m_oDatabase.CurrentSchemaVersion, oOld);
        else
            oUpdater.Update(m_oDatabase.CurrentSchemaVersion, oOld);
        // A table is dropped when looking its name up in the older schema gives null.
        for (int i = 0; i < oNew.TableCount; i++)
        {
            if (oOlder.get_Table(oNew.get_Table(i).Name) == null)
                m_oDatabase.Execute("DROP TABLE " + oNew.get_Table(i).Name, false);
        }
    }

    string Value(string strSql)
    {
        KdoRecordset oRecordset = m_oDatabase.OpenRecordset(strSql);
        // Null means no row. A DBNull field converts to an empty string, so an empty column reads
        // "" rather than null.
        return oRecordset.EOF ? null : Convert.ToString(oRecordset.get_FieldValue(0));
    }

    string[] ErrorLogs()
    {
        string strLogs = Path.Combine(m_strServer, "Logs");
        // A missing Logs folder counts as no error logs.
        return Directory.Exists(strLogs) ? Directory.GetFiles(strLogs, "ERR_*") : new string[0];
    }

    [Fact]
    public void UpdateBringsADatabaseOfBefore9_0ToTheCurrentVersionWithEachUpgradersChange()
    {
        Downgrade(Version(28, 0), false);
        // The older schema has no UserProfile column, so this read fails before the upgrade.
        Assert.ThrowsAny<Exception>(() => Value("SELECT UserProfile FROM BatchFilter"));
        m_oDatabase.Execute("INSERT INTO BatchFilter (UserID, ProcessID) VALUES ('alice', 4)", false);
        // This user has a GUID-shaped ID and a ProcessID above 15000, and the upgrade is expected
        // to remove it.
        m_oDatabase.Execute("INSERT INTO BatchFilter (UserID, ProcessID) VALUES ('0f8fad5b-d9cb-469f-a165-70867728950e', 15001)", false);
        m_oDatabase.Execute("INSERT INTO BatchCatalog (ExternalBatchID, BatchName, ClassName, CreationDate, ReceivedDate) VALUES (7, 'Invoices 7', 'Invoices', '2026-12-01 10:00:00', '2026-12-01 10:00:00')", false);
        m_oDatabase.Execute("INSERT INTO StatsBatch (ExternalBatchID, BatchName, CreationDateTime) VALUES (7, 'Invoices 7', '2026-12-01 10:00:00')", false);

        // ReadSchemaVersion reports the downgraded version stored in the database, so Update runs
        // from there to the current one.
        new Galtarix.DatabaseMaintenance.Updater(m_oDatabase).Update(m_oDatabase.ReadSchemaVersion());

        // Compare returns 0 when the stored version equals the current schema version.
        Assert.Equal(0, m_oDatabase.ReadSchemaVersion().Compare(m_oDatabase.CurrentSchemaVersion));
        Assert.Equal("3", Value("SELECT NextID FROM AutoNumber WHERE ColumnName = 'ImgCompressOptID'"));
        Assert.Equal("1", Value("SELECT COUNT(*) FROM OmniPageRecogOpt WHERE RecogOptID IN (SELECT RecogOptID FROM RecogOpt WHERE Name = 'PDF Text Under Image')"));
        Assert.Equal("16", Value("SELECT COUNT(*) FROM Rights"));
        Assert.Equal("Download Images", Value("SELECT Name FROM Rights WHERE RightID = 17"));
        Assert.Equal("1", Value("SELECT COUNT(*) FROM Relationships WHERE ProfilePrimaryKey = 1 AND RightTablePrimaryKey = '12'"));
        Assert.Equal("batch class: publish", Value("SELECT AuditText FROM StatsAuditKey WHERE AuditKeyID = 103"));
        // The row that stayed has UserProfile filled from its UserID.
        Assert.Equal("alice", Value("SELECT UserProfile FROM BatchFilter WHERE ProcessID = 4"));
        // Value returns null only when there is no row, so the GUID-shaped row is gone.
        Assert.Null(Value("SELECT UserID FROM BatchFilter WHERE ProcessID = 15001"));
        Assert.Equal("1", Value("SELECT EnableAdminAudit FROM KGlobal"));
        // No OEM assembly names the Tungsten edition here, so the shipped profiles keep their names.
        Assert.Equal("Galtarix PDF", Value("SELECT Name FROM ImgCompressOpt WHERE ImgCompressOptID = 2"));
        Assert.Empty(ErrorLogs());
    }

    [Fact]
    public void UpdateFrom11_1RewritesTheStoredPasswords()
    {
        Downgrade(Version(34, 0), false);
        m_oDatabase.Execute("INSERT INTO USERS (ProfilePrimaryKey, UserID, USERPWD) VALUES (3, 'alice', 'secret')", false);

        new Galtarix.DatabaseMaintenance.Updater(m_oDatabase).Update(m_oDatabase.ReadSchemaVersion());

        // Only the change is checked: the stored password no longer reads as the plain text put
        // in.
        Assert.NotEqual("secret", Value("SELECT USERPWD FROM USERS WHERE ProfilePrimaryKey = 3"));
        Assert.Empty(ErrorLogs());
    }

    [Fact]
    public void UpdateFrom10_0WithKC8CompressionOffSetsTheCompressionOfTheEditableProfilesOnly()
    {
        // The option is turned off in the configuration before the downgrade and the upgrade read
        // it.
        File.WriteAllText(Path.Combine(m_strServer, "Config", "ACConfig.xml"), "<ACConfig><PdfOptions UseKC8Compression=\"0\" /></ACConfig>");
        Downgrade(Version(30, 0), false);
        // Row 901 is editable (ReadOnly 0) and 902 read-only. Each also gets a row in the second
        // options table, with no CompressionFormat given.
        m_oDatabase.Execute("INSERT INTO RecogOpt (RecogOptID, Name, ReadOnly) VALUES (901, 'Editable', 0)", false);
        m_oDatabase.Execute("INSERT INTO RecogOpt (RecogOptID, Name, ReadOnly) VALUES (902, 'Built in', 1)", false);
        m_oDatabase.Execute("INSERT INTO AbbyyRecogOpt (RecogOptID) VALUES (901)", false);
        m_oDatabase.Execute("INSERT INTO AbbyyRecogOpt (RecogOptID) VALUES (902)", false);

        new Galtarix.DatabaseMaintenance.Updater(m_oDatabase).Update(m_oDatabase.ReadSchemaVersion());

        // Only the editable profile's compression becomes 1; the read-only one keeps 0.
        Assert.Equal("1", Value("SELECT CompressionFormat FROM AbbyyRecogOpt WHERE RecogOptID = 901"));
        Assert.Equal("0", Value("SELECT CompressionFormat FROM AbbyyRecogOpt WHERE RecogOptID = 902"));
        Assert.Empty(ErrorLogs());
    }

    [Fact]
    public void UpdateStatisticalDBGivesAnOlderDatabaseTheStatisticsTablesOfTheCurrentVersion()
    {
        Downgrade(Version(32, 0), true);
        // The downgrade removed StatsAuditKey and StatsBatch's BatchReferenceID column, so both
        // reads fail.
        Assert.ThrowsAny<Exception>(() => Value("SELECT COUNT(*) FROM StatsAuditKey"));
        Assert.ThrowsAny<Exception>(() => Value("SELECT BatchReferenceID FROM StatsBatch"));
        m_oDatabase.Execute("INSERT INTO StatsBatch (ExternalBatchID, BatchName, CreationDateTime) VALUES (7, 'Invoices 7', '2026-12-01 10:00:00')", false);

        new Galtarix.DatabaseMaintenance.Updater(m_oDatabase).UpdateStatisticalDB(m_oDatabase.ReadSchemaVersion());

        Assert.Equal(0, m_oDatabase.ReadSchemaVersion().Compare(m_oDatabase.CurrentSchemaVersion));
        // The upgrade adds StatsAuditKey with no rows, and the existing batch row reads an empty
        // BatchReferenceID.
        Assert.Equal("0", Value("SELECT COUNT(*) FROM StatsAuditKey"));
        Assert.Equal("", Value("SELECT BatchReferenceID FROM StatsBatch WHERE BatchName = 'Invoices 7'"));
        Assert.Empty(ErrorLogs());
    }
}
