using System;
using System.IO;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Configuration;
using Xunit;

/// <summary>The schema upgrader on a standard database of this machine.</summary>
public class UpdaterTests : IDisposable
{
    readonly string m_strServer = Path.Combine(Path.GetTempPath(), "dbmaint-" + Guid.NewGuid().ToString("N"));
    readonly string m_strPrevious = AscentInfo.GetRegistrySetting("ServerPath", true);
    readonly KdoDatabase m_oDatabase;

    public UpdaterTests()
    {
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, true);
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

    [Fact]
    public void UpdateBringsAnOlderDatabaseToTheCurrentVersion()
    {
        KfxSchemaVersion oOld = new KfxSchemaVersionClass { DatabaseVersion = (KfxDatabaseVersion)34, ServicePackNumber = (KfxServicePackNum)0 };
        m_oDatabase.UpdateSchemaVersion(oOld);

        new Galtarix.DatabaseMaintenance.Updater(m_oDatabase).Update(m_oDatabase.ReadSchemaVersion());

        Assert.Equal(0, m_oDatabase.ReadSchemaVersion().Compare(m_oDatabase.CurrentSchemaVersion));
    }
}
