/*
 * These tests cover the licence server. One test checks that Init copies an old licence file and a
 * registry value to their new places, and does so only once. The other test runs the service in a
 * separate application domain through HostRun. It reads the host's log for a refusal built from
 * ACConfig.xml, then calls IValidate over .NET Remoting to check the licence folder. The
 * constructor points the machine and user registry at a temporary tree and saves the values it
 * replaces. Dispose puts them back and deletes the keys, the log file and the tree that the tests
 * created.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Remoting;
using Galtarix.ACService;
using Galtarix.RENLETEC.ACLicSrv;
using Microsoft.Win32;
using Xunit;

public class ServiceLog : IServiceUtil
{
    /// <summary>
    /// Every write lands in this one list so that tests can search the text. The capture entry
    /// keeps only its first message.
    /// </summary>
    public List<string> Entries = new List<string>();
    public void WriteCaptureLogEntry(string strSource, int nLine, int nPkg, int nErr1, int nErr2, int nErr3, string strMsg1, string strMsg2, string strMsg3) { Entries.Add(strMsg1); }
    public void WriteEventLogEntryError(string strMessage) { Entries.Add(strMessage); }
    public void WriteEventLogEntryInfo(string strMessage) { Entries.Add(strMessage); }
    public void WriteEventLogEntryWarning(string strMessage) { Entries.Add(strMessage); }
}

// Runs the host in its own application domain, as the service process does; the test's domain is the client.
public class HostRun : MarshalByRefObject
{
    ACServiceImp m_oHost;
    ServiceLog m_oLog = new ServiceLog();

    /// <summary>
    /// Because HostRun is a MarshalByRefObject, work gets a proxy and every call on it runs in the
    /// new domain. Stop and Unload run in finally, so they also run when work throws.
    /// </summary>
    public static T In<T>(Func<HostRun, T> work)
    {
        var domain = AppDomain.CreateDomain("host", null, AppDomain.CurrentDomain.SetupInformation);
        var host = (HostRun)domain.CreateInstanceAndUnwrap(typeof(HostRun).Assembly.FullName, typeof(HostRun).FullName);
        try { return work(host); }
        finally { host.Stop(); AppDomain.Unload(domain); }
    }

    /// <summary>
    /// A new ServiceLog comes with each HostRun, so the returned array holds what the constructor
    /// and Start wrote and nothing from earlier runs.
    /// </summary>
    public string[] Start()
    {
        m_oHost = new ACServiceImp(m_oLog);
        m_oHost.Start();
        return m_oLog.Entries.ToArray();
    }

    public void Stop() => m_oHost.Stop();
}

// All tests that write the registry or the licence folders stay in this class. The install paths
// point at a temporary folder for the test run and are put back afterwards.
public class LicServerTests : IDisposable
{
    const string AcKey = @"Software\Galtarix Image Products\Ascent Capture\3.0";
    const string UserKey = @"Software\Galtarix Image Products\Ascent Capture";
    const string ListKey = @"Software\Galtarix Image Products\Ascent Capture Service";
    const string SalKey = @"Software\Galtarix\SALic";
    /// <summary>
    /// All tests in this class share Root, and Dispose deletes it with everything under it.
    /// </summary>
    static readonly string Root = Path.Combine(Path.GetTempPath(), "acLicSrvTests");
    static readonly string LicFolder = Path.Combine(Root, "Lic");
    /// <summary>
    /// SalLog lies outside Root, so Dispose has to delete it on its own.
    /// </summary>
    static readonly string SalLog = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Galtarix", "AppLogging", "DB", "1y4AK2r5.LOG");
    /// <summary>
    /// A null entry marks a value that did not exist before the test, so Dispose deletes it rather
    /// than writing null.
    /// </summary>
    readonly Dictionary<string, object> m_oSaved = new Dictionary<string, object>();
    readonly object m_oSavedUserServerPath;

    public LicServerTests()
    {
        Directory.CreateDirectory(Path.Combine(Root, "Server", "Config"));
        File.WriteAllText(Path.Combine(Root, "Server", "Config", "ACConfig.xml"),
            "<ACConfig><Services><Licensing><Service Host=\"" + Environment.MachineName + "\" Port=\"2999\" WcfPort=\"3001\" WcfType=\"WcfOnly\"/></Licensing></Services></ACConfig>");
        using (var key = Registry.LocalMachine.CreateSubKey(AcKey))
        {
            // LicVolumeSyncLimit is saved even though it is not set here, because the migration
            // test writes it.
            foreach (string name in new[] { "ServerPath", "LocalPath", "InstallType", "LicVolumeSyncLimit" })
                m_oSaved[name] = key.GetValue(name);
            key.SetValue("ServerPath", Path.Combine(Root, "Server"));
            // The licence folder is LocalPath less its last folder and a ServLib folder above it.
            key.SetValue("LocalPath", Path.Combine(LicFolder, "ServLib", "Local"));
            key.SetValue("InstallType", "");
        }
        // A user's ServerPath comes before the machine's.
        using (var key = Registry.CurrentUser.CreateSubKey(UserKey))
        {
            m_oSavedUserServerPath = key.GetValue("ServerPath");
            // This user value is set to the same folder as the machine's, so whichever one the
            // server reads points at Root.
            key.SetValue("ServerPath", Path.Combine(Root, "Server"));
        }
    }

    public void Dispose()
    {
        using (var key = Registry.LocalMachine.CreateSubKey(AcKey))
            foreach (var saved in m_oSaved)
                if (saved.Value == null) key.DeleteValue(saved.Key, false); else key.SetValue(saved.Key, saved.Value);
        using (var key = Registry.CurrentUser.CreateSubKey(UserKey))
            if (m_oSavedUserServerPath == null) key.DeleteValue("ServerPath", false); else key.SetValue("ServerPath", m_oSavedUserServerPath);
        // These two keys are removed outright rather than restored, since only the tests create
        // them.
        Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);
        Registry.LocalMachine.DeleteSubKeyTree(SalKey, false);
        File.Delete(SalLog);
        Directory.Delete(Root, true);
    }

    [Fact]
    public void InitMigratesOldLicenseDataOnce()
    {
        string reserved = Path.Combine(LicFolder, "ServLib", "Local", "Reserved");
        Directory.CreateDirectory(reserved);
        File.WriteAllText(Path.Combine(reserved, "1y4AK2r5.ALX"), "old");
        // Clearing both destinations means the assertions see only what Init wrote.
        File.Delete(SalLog);
        Registry.LocalMachine.DeleteSubKeyTree(SalKey, false);
        using (var key = Registry.LocalMachine.CreateSubKey(AcKey))
            key.SetValue("LicVolumeSyncLimit", "7");

        new LicServer().Init(new ServiceLog());
        Assert.Equal("old", File.ReadAllText(SalLog));
        using (var key = Registry.LocalMachine.OpenSubKey(SalKey))
            Assert.Equal("7", key.GetValue("LicVolumeSyncLimit"));

        // Once migrated, a later start copies nothing again.
        File.WriteAllText(Path.Combine(reserved, "1y4AK2r5.ALX"), "new");
        // Removing the key before the second Init lets the null check show that Init did not write
        // it again.
        Registry.LocalMachine.DeleteSubKeyTree(SalKey, false);
        new LicServer().Init(new ServiceLog());
        Assert.Equal("old", File.ReadAllText(SalLog));
        Assert.Null(Registry.LocalMachine.OpenSubKey(SalKey));
    }

    [Fact]
    public void HostedLicServerTakesItsPortsFromACConfig_IsRefused_ValidatesItsFolder()
    {
        // Listening on port 0 makes the system pick a free port, which is then released for the
        // host's HTTP channel. Another process could take it in the meantime.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int httpPort = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        // The list is cleared so that LicServer is the only entry under Licensing.
        Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);
        using (var key = Registry.LocalMachine.CreateSubKey(ListKey))
        {
            key.SetValue("HttpPort", httpPort);
            using (var sub = key.CreateSubKey(@"Licensing\Licensing Service"))
            {
                sub.SetValue("Class", typeof(LicServer).FullName);
                // Only the file name is stored, not a path.
                sub.SetValue("Assembly Name", Path.GetFileName(typeof(LicServer).Assembly.Location));
                sub.SetValue("Enabled", 1);
            }
        }
        // The licence folder must exist for the first validation to report no errors or warnings.
        Directory.CreateDirectory(Path.Combine(LicFolder, "ServLib", "Local"));

        HostRun.In(host =>
        {
            // The port, WCF port and type in this message are the ones written to ACConfig.xml in
            // the constructor.
            Assert.Contains(host.Start(), e => e.Contains("license server (LegacyAndWcf, WcfOnly, port 2999, WCF port 3001) cannot start"));

            // This gives a proxy to the object the host publishes at /ACService on the port chosen
            // above.
            var validate = (IValidate)RemotingServices.Connect(typeof(IValidate), "http://localhost:" + httpPort + "/ACService");
            Assert.Empty(validate.ValidateErrors());
            Assert.Empty(validate.ValidateWarnings());
            // A folder in the way of the write probe: the folder reads but takes no writes.
            string probe = Path.Combine(LicFolder, "{893E1AE3-E6B1-46f1-AA57-910E023512B9}");
            Directory.CreateDirectory(probe);
            Assert.Equal(new[] { "The Galtarix Capture Licensing Service cannot write to the license folder " + LicFolder + "." }, validate.ValidateErrors());
            Directory.Delete(probe);
            // In needs a result, so the lambda returns a dummy value.
            return 0;
        });
    }
}
