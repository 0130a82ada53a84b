using System;
using System.IO;
using Galtarix.IObroVia;
using Galtarix.ObroVia;
using Galtarix.ObroVia.Dbms.IbmDb2;
using Galtarix.ObroVia.Dbms.Oracle;
using Galtarix.RENLETEC.Configuration;
using Xunit;

// The system database of the DBMS that the installation's configuration names (Config\ACConfig.xml
// in the server folder, written as the database utility's architecture controls write it) is opened
// through that DBMS's connection. No database server runs here: each configuration names a loopback
// port that nothing listens on, so each open reports the connection failure in its DBMS's terms.
public class ConfiguredDbmsTests : IDisposable
{
    static readonly string sm_strServer = Path.Combine(Path.GetTempPath(), "dbms-" + Guid.NewGuid().ToString("N"));

    readonly string m_strPrevious = AscentInfo.GetRegistrySetting("ServerPath", true);

    public ConfiguredDbmsTests()
    {
        Directory.CreateDirectory(Path.Combine(sm_strServer, "Config"));
        File.WriteAllText(Path.Combine(sm_strServer, "Config", "ACConfig.xml"), "<ACConfig />");
        AscentInfo.SetRegistrySetting("ServerPath", sm_strServer, true);
    }

    public void Dispose()
    {
        if (m_strPrevious != "") AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, true);
        else using (var k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, true)) k?.DeleteValue("ServerPath", false);
        Directory.Delete(sm_strServer, true);
    }

    static ObroViaException OpenSystemDatabase()
    {
        IDorvolinConnection oConnection = new DorvolinWorkspace().CreateConnection(new KfxConfig());
        return Assert.IsAssignableFrom<ObroViaException>(Record.Exception(() => oConnection.Open()));
    }

    [Fact]
    public void SqlServer_OpenReportsMsSqlException_AndTheStandardInstanceHasNoServerConnection()
    {
        var oConfig = new KfxConfig();
        oConfig.SetDbmsSqlServer("127.0.0.1,1", "ACSystem", true, "sa", "sa-pw");
        ObroViaException e = OpenSystemDatabase();
        Assert.IsType<MsSqlException>(e);
        Assert.Equal((int)ObroViaErrorEnum.OBROVIA_E_NETWORKIOFAILED, e.ErrorCode & 0xffff);

        // back to the standard architecture: the XML engine keeps its system database
        oConfig.SetAcSystemInstance();
        Assert.Null(new DorvolinWorkspace().CreateConnection(new KfxConfig()));
    }

    [Fact]
    public void Oracle_OpenReportsOracleException()
    {
        new KfxConfig().SetDbmsOracle("127.0.0.1:1/ACSYSTEM", "capture", "capture-pw");
        ObroViaException e = OpenSystemDatabase();
        Assert.IsType<OracleException>(e);
        Assert.Contains("ORA-12541", e.Message);
    }

    [Fact]
    public void IbmDb2_OpenReportsDb2Exception()
    {
        new KfxConfig().SetDbmsIbmDb2("127.0.0.1:1", "ACSYSTEM", "capture", "capture-pw");
        ObroViaException e = OpenSystemDatabase();
        Assert.IsType<Db2Exception>(e);
        Assert.Contains("SQL30081N", e.Message);
    }
}
