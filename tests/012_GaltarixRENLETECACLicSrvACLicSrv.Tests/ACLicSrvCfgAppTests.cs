/*
 * These tests run the licensing-service configuration program under mono and poll the registry to
 * check its effect. With no arguments it should enable LicServer in the host's service list, and
 * with /D it should disable it. The constructor points ExePath at the test folder and makes an
 * extensionless copy of InstSvc.exe. Dispose restores ExePath and deletes the list key.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Microsoft.Win32;
using Xunit;

// All tests that write the registry stay in this class. ExePath points at this folder for the run.
public class ACLicSrvCfgAppTests : IDisposable
{
    const string AcKey = @"Software\Galtarix Image Products\Ascent Capture\3.0";
    const string ListKey = @"Software\Galtarix Image Products\Ascent Capture Service";
    /// <summary>
    /// Trimming the trailing separator keeps ExePath free of one.
    /// </summary>
    static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
    readonly object m_oSavedExePath;

    public ACLicSrvCfgAppTests()
    {
        // The program starts "<ExePath>\InstSvc" as Windows names it.
        File.Copy(Path.Combine(Folder, "InstSvc.exe"), Path.Combine(Folder, "InstSvc"), true);
        using (var key = Registry.LocalMachine.CreateSubKey(AcKey))
        {
            m_oSavedExePath = key.GetValue("ExePath");
            key.SetValue("ExePath", Folder);
        }
    }

    public void Dispose()
    {
        using (var key = Registry.LocalMachine.CreateSubKey(AcKey))
            if (m_oSavedExePath == null) key.DeleteValue("ExePath", false); else key.SetValue("ExePath", m_oSavedExePath);
        Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);
    }

    /// <summary>
    /// Waits for the program to exit, then polls up to 300 times at 100 ms, about 30 seconds, for
    /// Enabled to equal expected. It returns "Class, Assembly Name", or null if time runs out.
    /// </summary>
    static object RunAndWaitForEnabled(string args, int expected)
    {
        using (var p = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Folder, "Galtarix.RENLETEC.ACLicSrv.ACLicSrvCfg.exe") + "\" " + args) { UseShellExecute = false }))
            p.WaitForExit();
        // The program does not wait for InstSvc.
        for (int i = 0; i < 300; i++)
        {
            using (var key = Registry.LocalMachine.OpenSubKey(ListKey + @"\Licensing\Licensing Service"))
                if (key != null && expected.Equals(key.GetValue("Enabled")))
                    return key.GetValue("Class") + ", " + key.GetValue("Assembly Name");
            Thread.Sleep(100);
        }
        return null;
    }

    [Fact]
    public void EnablesTheLicensingServiceInTheHostsList_DisablesItWithD()
    {
        // The first run starts with no list key, so it has to create the entry itself.
        Registry.LocalMachine.DeleteSubKeyTree(ListKey, false);
        Assert.Equal("Galtarix.RENLETEC.ACLicSrv.LicServer, Galtarix.RENLETEC.ACLicSrv.dll", RunAndWaitForEnabled("", 1));
        Assert.Equal("Galtarix.RENLETEC.ACLicSrv.LicServer, Galtarix.RENLETEC.ACLicSrv.dll", RunAndWaitForEnabled("/D", 0));
    }
}
