/*
 * Tests the parts of the library that depend on machine state: installation paths, station ID and
 * settings in the registry, UI language packs, product-name tokens, the capture error log, and
 * win.ini and INI file reading with the KDB trace. InstallationFixture is created once for the
 * test class; it saves the affected registry values and windir, points them at a fresh temporary
 * tree, and restores or deletes them on Dispose. Tests that need the library's caches empty run
 * their reads in a new AppDomain and pass the result back through the domain's data slots.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.IO;
using Galtarix.RENLETEC.Log;
using Microsoft.Win32;
using Xunit;

/// <summary>Points the installation's registry values at temporary folders, and puts them back afterwards.</summary>
public sealed class InstallationFixture : IDisposable
{
    /// <summary>
    /// Full key names with the hive spelt out, as Registry.GetValue and SetValue expect.
    /// </summary>
    const string HKLM = @"HKEY_LOCAL_MACHINE\Software\Galtarix Image Products\Ascent Capture\3.0";
    const string HKCU = @"HKEY_CURRENT_USER\Software\Galtarix Image Products\Ascent Capture";
    /// <summary>
    /// Machine values that are overwritten with the temporary folders and station name.
    /// </summary>
    static readonly string[] Names = { "ServerPath", "LocalPath", "ExePath", "StationID" };
    /// <summary>
    /// User values that are removed, so that user settings such as a redirected log folder or a
    /// chosen language cannot steer the tests.
    /// </summary>
    static readonly string[] UserNames = { "ServerPath", "CIName", "LogFilePath", "LastLogFilePath" };
    /// <summary>
    /// The values found before the tests, index for index with Names and UserNames; null means the
    /// value did not exist.
    /// </summary>
    readonly object[] m_aOld, m_aOldUser;
    /// <summary>
    /// windir is saved as the fixture is created, before the constructor points it at Root.
    /// </summary>
    readonly string m_strOldWindir = Environment.GetEnvironmentVariable("windir");
    public readonly string Root, Server, Local, Exe;

    public InstallationFixture()
    {
        Root = Path.Combine(Path.GetTempPath(), "aclog-" + Guid.NewGuid().ToString("N"));
        Server = Directory.CreateDirectory(Path.Combine(Root, "Server")).FullName;
        Local = Directory.CreateDirectory(Path.Combine(Root, "Local")).FullName;
        Exe = Directory.CreateDirectory(Path.Combine(Root, "Exe")).FullName;
        // The old values are read before anything is written, so Dispose can put them back.
        m_aOld = Names.Select(n => Registry.GetValue(HKLM, n, null)).ToArray();
        m_aOldUser = UserNames.Select(n => Registry.GetValue(HKCU, n, null)).ToArray();
        foreach (string n in UserNames)
            Clear(HKCU, n);
        // Passing false writes the machine hive, the same place the first list was saved from.
        AscentInfo.SetRegistrySetting("ServerPath", Server, false);
        AscentInfo.SetRegistrySetting("LocalPath", Local, false);
        AscentInfo.SetRegistrySetting("ExePath", Exe, false);
        AscentInfo.SetRegistrySetting("StationID", "STATION1", false);
        // With windir pointing at Root, win.ini is read from the temporary tree, where the trace
        // tests write their own file.
        Environment.SetEnvironmentVariable("windir", Root);
    }

    /// <summary>
    /// Takes the text after the hive name as the subkey path and opens it under CurrentUser; a
    /// missing key is skipped and a missing value does not throw.
    /// </summary>
    static void Clear(string key, string name)
    {
        using (RegistryKey k = Registry.CurrentUser.OpenSubKey(key.Substring(key.IndexOf('\\') + 1), true))
            if (k != null) k.DeleteValue(name, false);
    }

    /// <summary>
    /// Each value is written back if it existed before and deleted otherwise, then windir is
    /// restored.
    /// </summary>
    public void Dispose()
    {
        for (int i = 0; i < Names.Length; i++)
            if (m_aOld[i] != null) Registry.SetValue(HKLM, Names[i], m_aOld[i]);
            else using (RegistryKey k = Registry.LocalMachine.OpenSubKey(HKLM.Substring(HKLM.IndexOf('\\') + 1), true)) k?.DeleteValue(Names[i], false);
        for (int i = 0; i < UserNames.Length; i++)
            if (m_aOldUser[i] != null) Registry.SetValue(HKCU, UserNames[i], m_aOldUser[i]); else Clear(HKCU, UserNames[i]);
        Environment.SetEnvironmentVariable("windir", m_strOldWindir);
        // An IOException while deleting the temporary tree is ignored.
        try { Directory.Delete(Root, true); } catch (IOException) { }
    }
}

/// <summary>Everything that reads or writes the registry, win.ini or the server folder.</summary>
public class MachineSettingsTests : IClassFixture<InstallationFixture>
{
    /// <summary>
    /// One fixture instance is shared by every test in the class, so a setting a test changes must
    /// be put back by that test.
    /// </summary>
    readonly InstallationFixture m_oInst;
    public MachineSettingsTests(InstallationFixture oInst) { m_oInst = oInst; }

    /// <summary>
    /// Runs inside another AppDomain through DoCallBack and stores the three paths, joined by "|",
    /// in that domain's data for the caller to read back.
    /// </summary>
    internal static void ReadPaths()
    {
        AppDomain.CurrentDomain.SetData("paths", AscentInfo.ServerPath + "|" + AscentInfo.LocalPath + "|" + AscentInfo.ExePath);
    }

    [Fact]
    public void Paths_AreReadFromTheRegistry_AndAMissingLocalFolderIsKept()
    {
        // A new domain has empty caches, so the registry is read (through GetShortPathName).
        AppDomain oDomain = AppDomain.CreateDomain("paths", null, AppDomain.CurrentDomain.SetupInformation);
        try
        {
            oDomain.DoCallBack(ReadPaths);
            Assert.Equal(m_oInst.Server + "|" + m_oInst.Local + "|" + m_oInst.Exe, (string)oDomain.GetData("paths"));

            // The local path is pointed at a folder that does not exist; a second fresh domain
            // shows it is returned as stored.
            AscentInfo.SetRegistrySetting("LocalPath", Path.Combine(m_oInst.Root, "missing"), false);
            AppDomain oDomain2 = AppDomain.CreateDomain("paths2", null, AppDomain.CurrentDomain.SetupInformation);
            oDomain2.DoCallBack(ReadPaths);
            Assert.Equal(m_oInst.Server + "|" + Path.Combine(m_oInst.Root, "missing") + "|" + m_oInst.Exe, (string)oDomain2.GetData("paths"));
            AppDomain.Unload(oDomain2);
        }
        finally
        {
            // The real local path is restored even when an assertion fails.
            AscentInfo.SetRegistrySetting("LocalPath", m_oInst.Local, false);
            AppDomain.Unload(oDomain);
        }
    }

    [Fact]
    public void StationID_AddsTheInstance_ButFallsBackToTheRawNameBeyond32Characters()
    {
        try
        {
            // With instance 3 the ID becomes "STATION1:Instance 3", 19 characters.
            AscentInfo.InstanceID = 3;
            Assert.Equal("STATION1:Instance 3", AscentInfo.StationID);
            // A 25-character name plus ":Instance 3" would be 36 characters, more than 32, so the
            // plain name is returned.
            AscentInfo.SetRegistrySetting("StationID", new string('S', 25), false);
            Assert.Equal(new string('S', 25), AscentInfo.StationID);
        }
        finally
        {
            AscentInfo.InstanceID = 0;
            AscentInfo.SetRegistrySetting("StationID", "STATION1", false);
        }
    }

    [Fact]
    public void RegistrySettings_RoundTripPerHive_AndSubKeysAreTrimmed()
    {
        // The same name in both hives: without the flag the machine value is read, with true the
        // user value, and an unknown name gives "".
        AscentInfo.SetRegistrySetting("TestSetting", "machine", false);
        AscentInfo.SetRegistrySetting("TestSetting", "user", true);
        Assert.Equal("machine", AscentInfo.GetRegistrySetting("TestSetting"));
        Assert.Equal("user", AscentInfo.GetRegistrySetting("TestSetting", true));
        Assert.Equal("", AscentInfo.GetRegistrySetting("NoSuchSetting"));

        // The leading and trailing backslashes and the space are trimmed, so the value is read
        // back under Tests\Sub.
        AscentInfo.SetSubKeyValue(@"\Tests\Sub\ ", "Count", 7);
        Assert.Equal(7, AscentInfo.GetSubKeyValue("Tests\\Sub", "Count"));
        // A subkey that does not exist gives the supplied default.
        Assert.Equal("none", AscentInfo.GetSubKeyValue("Tests\\Missing", "Count", "none", false));

        IAscentInfo oInfo = new AscentInfo();
        // Through the interface, true selects the user hive, which the cleanup below removes
        // together with the machine keys.
        oInfo.SetSubKeyValueString("Tests", "Name", "x", true);
        Assert.Equal("x", oInfo.GetSubKeyValueString("Tests", "Name", "", true));
        Registry.LocalMachine.DeleteSubKeyTree(AscentInfo.AscentHKLM + @"\Tests");
        Registry.CurrentUser.DeleteSubKeyTree(AscentInfo.AscentHKCU + @"\Tests");
        using (RegistryKey k = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, true)) k.DeleteValue("TestSetting");
        using (RegistryKey k = Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, true)) k.DeleteValue("TestSetting");
    }

    [Fact]
    public void UILanguage_IsTheUsersChoice_WhenItsPackIsInstalled_AndPacksAreListed()
    {
        // A satellite folder named after the culture plus a Languages file together make up an
        // installed pack.
        Directory.CreateDirectory(Path.Combine(m_oInst.Exe, "de-DE"));
        Directory.CreateDirectory(Path.Combine(m_oInst.Exe, "Languages"));
        File.WriteAllText(Path.Combine(m_oInst.Exe, "Languages", "de.xml"), "<Language id=\"de-DE\">Deutsch</Language>");
        File.WriteAllText(Path.Combine(m_oInst.Exe, "Languages", "fr.xml"), "<Language id=\"fr-FR\">Français</Language>");
        AscentInfo.SetRegistrySetting("CIName", "de-DE", true);

        Assert.Equal("de-DE", AscentInfo.GetCultureInfoName());
        Thread oThread = new Thread(() => { });
        // SetThreadUILanguage sets the given thread's UI culture to the chosen language.
        AscentInfo.SetThreadUILanguage(oThread);
        Assert.Equal("de-DE", oThread.CurrentUICulture.Name);

        var oLanguages = AscentInfo.GetAvailableLanguages();
        // The first entry is an XML document whose first language has the id defaultos.
        Assert.StartsWith("<?xml", oLanguages[0]);
        Assert.Contains("id=\"defaultos\"", oLanguages[0]);
        // Deutsch sorts before English; the French pack has no satellite folder and is not offered.
        Assert.Equal(3, oLanguages.Count);
        Assert.Contains(">Deutsch<", oLanguages[1]);
        Assert.Contains("id=\"en-US\"", oLanguages[2]);
        // An installed pack gives its folder name; a culture with no pack gives "".
        Assert.Equal("de-DE", AscentInfo.FindLanguagePackPath("de-DE"));
        Assert.Equal("", AscentInfo.FindLanguagePackPath("en-GB"));
    }

    /// <summary>
    /// Like ReadPaths, reads the culture name inside a fresh AppDomain and passes it back through
    /// the domain's data.
    /// </summary>
    internal static void ReadLanguage()
    {
        AppDomain.CurrentDomain.SetData("language", AscentInfo.GetCultureInfoName());
    }

    [Fact]
    public void UILanguage_OfAnUpgrade_MapsThePreviousTwoLetterLanguageToItsInstalledPack()
    {
        Directory.CreateDirectory(Path.Combine(m_oInst.Exe, "de-DE"));
        Directory.CreateDirectory(Path.Combine(m_oInst.Exe, "Languages"));
        File.WriteAllText(Path.Combine(m_oInst.Exe, "Languages", "de.xml"), "<Language id=\"de-DE\">Deutsch</Language>");
        // The user's language choice is removed, leaving only the previous two-letter language
        // "de" in the machine hive.
        using (RegistryKey k = Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, true)) k?.DeleteValue("CIName", false);
        AscentInfo.SetRegistrySetting("PreviousLanguage", "de", false);
        // A new domain is a process's first call: its language caches are empty.
        AppDomain oDomain = AppDomain.CreateDomain("language", null, AppDomain.CurrentDomain.SetupInformation);
        try
        {
            oDomain.DoCallBack(ReadLanguage);
            // The two-letter language is matched to the installed de-DE pack.
            Assert.Equal("de-DE", (string)oDomain.GetData("language"));
        }
        finally
        {
            AppDomain.Unload(oDomain);
            using (RegistryKey k = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, true)) k.DeleteValue("PreviousLanguage");
        }
    }

    [Fact]
    public void ProductTokens_AreReplaced_AlsoThroughTheLateBoundLookupOfConnectors()
    {
        // Both product tokens in the text are replaced; null input gives null back.
        Assert.Equal("Welcome to Galtarix Capture (KC)", KfxResourceManager.ReplaceProductTokens("Welcome to {ProductName} ({ProductAbbreviation})"));
        Assert.Null(KfxResourceManager.ReplaceProductTokens(null));

        // As 011 does it: ACLog.dll, the type by name, ReplaceProductTokens invoked late-bound.
        Type oType = Assembly.LoadFrom(typeof(AscentInfo).Assembly.Location).GetType("Galtarix.RENLETEC.Error.KfxResourceManager");
        object oInstance = Activator.CreateInstance(oType, new object[] { "ACLog" });
        // Instance and Static are both in the flags, so the call binds whether
        // ReplaceProductTokens is a static or an instance method.
        object oResult = oType.InvokeMember("ReplaceProductTokens", BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static,
            Type.DefaultBinder, oInstance, new object[] { "{ProductShort} Export" });
        Assert.Equal("Galtarix Export", oResult);
    }

    [Fact]
    public void CaptureLog_WritesTheErrLogUnderServerLogs_OrUnderTheRedirectedFolder()
    {
        CaptureLog oLog = new CaptureLog();
        oLog.SetAppInfo("TestApp", "1.2");
        // The four numbers after 42 are written as eight-digit hex, so 26 becomes 0x0000001A.
        oLog.LogError("Tests.Source", 42, 26, 5, 0, 0, "first", "second", "third");
        string strLine = File.ReadAllText(Directory.GetFiles(Path.Combine(m_oInst.Server, "Logs"), "ERR*.txt").Single());
        Assert.Contains("0x0000001A, 0x00000005, 0x00000000, 0x00000000, ", strLine);
        // The line carries the application name, the station ID from the fixture, the version, the
        // source, the number and the three texts.
        Assert.Contains(", TestApp, STATION1, 1.2, Tests.Source, 42, first, second, third", strLine);

        string strRedirect = Path.Combine(m_oInst.Root, "Redirected");
        // A user-hive LogFilePath moves the next log into that folder.
        AscentInfo.SetRegistrySetting("LogFilePath", strRedirect, true);
        new CaptureLog().LogError("Tests.Source", 1, 0, 0, 0, 0, "moved", "", "");
        Assert.Contains("moved", File.ReadAllText(Directory.GetFiles(strRedirect, "ERR*.txt").Single()));
        // The redirection itself is noted in the server's log.
        Assert.Contains("Log files have been redirected", File.ReadAllText(Directory.GetFiles(Path.Combine(m_oInst.Server, "Logs"), "ERR*.txt").Single()));
    }

    [Fact]
    public void WinIni_SwitchesTheKdbTrace_AndIniFilesAreRead()
    {
        string strTrace = Path.Combine(m_oInst.Root, "kdb.txt");
        // The [Other] section also has FILE=OFF, so the lookup must pick the KDB section.
        File.WriteAllText(Path.Combine(m_oInst.Root, "win.ini"), "[Other]\nFILE=OFF\n[KDB]\nFILE=on\nFILENAME=" + strTrace + "\n");
        // Section and key are found regardless of case.
        Assert.Equal("on", INIFile.GetWinINISetting("kdb", "File"));
        using (KdbLog oLog = new KdbLog())
        {
            oLog.LogVariable("nCount", 2);
        }
        // Creating the KdbLog while the setting is on turns on the static Enabled flag.
        Assert.True(KdbLog.Enabled);
        string strTraced = File.ReadAllText(strTrace);
        // The entry line, the logged variable and the exit line must appear in that order in the
        // trace file.
        int nEntry = strTraced.IndexOf("--> "), nValue = strTraced.IndexOf("nCount = 2"), nExit = strTraced.IndexOf("<-- ");
        Assert.True(nEntry >= 0 && nEntry < nValue && nValue < nExit, strTraced);
        // The entry line names the method that created the KdbLog, here this test.
        Assert.Contains("WinIni_SwitchesTheKdbTrace_AndIniFilesAreRead", strTraced.Substring(nEntry, nValue - nEntry));

        string strIni = Path.Combine(m_oInst.Root, "app.ini");
        // The value has a trailing space, which is trimmed when read, and section and key are
        // matched regardless of case.
        File.WriteAllText(strIni, "[Main]\nPath = C:\\Data \n");
        Assert.Equal("C:\\Data", new INIFile(strIni).GetSetting("main", "path"));
        Assert.Equal("", new INIFile(strIni).GetSetting("Main", "Missing"));
        // Enabled is static, so it is switched off to keep the trace from running in later tests.
        KdbLog.Enabled = false;
    }

    [Fact]
    public void KdbTrace_EntryAndExitLinesNameOnlyTheTracedMethod()
    {
        string strTrace = Path.Combine(m_oInst.Root, "kdb-lines.txt");
        File.WriteAllText(Path.Combine(m_oInst.Root, "win.ini"), "[KDB]\nFILE=ON\nFILENAME=" + strTrace + "\n");
        using (new KdbLog())
        {
        }
        KdbLog.Enabled = false;
        string[] astrLines = File.ReadAllLines(strTrace);
        // An empty using block writes just the entry line and the exit line, both naming the class
        // and the method.
        Assert.Equal(2, astrLines.Length);
        Assert.Contains("--> MachineSettingsTests.KdbTrace_EntryAndExitLinesNameOnlyTheTracedMethod", astrLines[0]);
        Assert.Contains("<-- MachineSettingsTests.KdbTrace_EntryAndExitLinesNameOnlyTheTracedMethod", astrLines[1]);
    }
}
