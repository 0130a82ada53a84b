/*
 * Exercises ScanSource's shared scanner profile handling against temporary folders under a per-run
 * root. Static fields fix the root and create one shared source folder when the class is first
 * used. The constructor records the user's ServerPath and the machine's LocalPath, creates the
 * Server, Config, Local and SharedScannerProfiles folders, and points both settings at them;
 * Dispose writes the old values back or removes them. Tests create a ScanSource to copy or import
 * shared folders and check the shared-list XML it returns, write the active profile name to the
 * registry, and compare folder times where a difference under one second counts as equal.
 */
using System;
using System.IO;
using Galtarix.RENLETEC.Configuration;
using Microsoft.Win32;
using Xunit;

namespace Galtarix.AscentCapture.ScanSource.Tests
{
    /// <summary>
    /// Shared scanner profiles as the remote-site client calls them. The install paths (the user's server path, the machine's local path) are set in the registry
    /// before ScanSource first loads, and put back afterwards.
    /// </summary>
    public class SharedProfilesTests : IDisposable
    {
        private const string HKCU = @"HKEY_CURRENT_USER\Software\Galtarix Image Products\Ascent Capture";
        private const string HKLM = @"HKEY_LOCAL_MACHINE\Software\Galtarix Image Products\Ascent Capture\3.0";
        /// <summary>
        /// Static, so every test instance in one run shares the same root.
        /// </summary>
        private static readonly string Root = Path.Combine(Path.GetTempPath(), "ScanSourceTests", Guid.NewGuid().ToString("N"));
        private static readonly string Shared = Path.Combine(Root, "Server", "SharedScannerProfiles");
        /// <summary>A shared source folder that is there before the shared list is first read.</summary>
        private static readonly string Copied = CreateSharedSource("Copied");

        /// <summary>
        /// Static fields initialize in textual order, so Shared is already set when the Copied
        /// initializer calls this.
        /// </summary>
        private static string CreateSharedSource(string strName)
        {
            // CreateDirectory also creates the missing Root, Server and SharedScannerProfiles
            // parents.
            Directory.CreateDirectory(Path.Combine(Shared, strName));
            File.WriteAllText(Path.Combine(Shared, strName, "A.ini"), "[Scan]");
            return strName;
        }
        private readonly object[] m_aOld;

        public SharedProfilesTests()
        {
            // Registry.GetValue gives null for an absent value or key, and Dispose then removes
            // the value again instead of writing it back.
            m_aOld = new[] { Registry.GetValue(HKCU, "ServerPath", null), Registry.GetValue(HKLM, "LocalPath", null) };
            Directory.CreateDirectory(Path.Combine(Root, "Server", "Config"));
            Directory.CreateDirectory(Path.Combine(Root, "Local"));
            Directory.CreateDirectory(Shared);
            SetUserSetting("ServerPath", Path.Combine(Root, "Server"));
            // LocalPath is set through AscentInfo, while ServerPath is written straight to the
            // user's key.
            AscentInfo.SetRegistrySetting("LocalPath", Path.Combine(Root, "Local"), false);
        }

        /// <summary>Sets the user's install setting, which the machine's gives way to; null removes it.</summary>
        private static void SetUserSetting(string strName, object oValue)
        {
            // Removing uses CreateSubKey to open the key, creating it if needed; DeleteValue with
            // false ignores a value that is not there.
            if (oValue == null)
                Registry.CurrentUser.CreateSubKey(@"Software\Galtarix Image Products\Ascent Capture").DeleteValue(strName, false);
            else
                Registry.SetValue(HKCU, strName, oValue);
        }

        public void Dispose()
        {
            SetUserSetting("ServerPath", m_aOld[0]);
            // The null-conditional call skips the delete when the machine key does not exist.
            if (m_aOld[1] != null) AscentInfo.SetRegistrySetting("LocalPath", m_aOld[1], false);
            else using (RegistryKey k = Registry.LocalMachine.OpenSubKey(AscentInfo.AscentHKLM, true)) k?.DeleteValue("LocalPath", false);
        }

        private static string NewFolder(string strName)
        {
            // The GUID suffix keeps folders from repeated calls with the same name apart under the
            // root.
            string strFolder = Path.Combine(Root, strName + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(strFolder);
            return strFolder;
        }

        [Fact]
        public void SharedFolderAndListAreCopiedForUpload()
        {
            string strSource = Copied;
            string strUpload = NewFolder("Upload");

            using (ScanSource oScanSource = new ScanSource())
            {
                // The copy puts the source folder and a SharedProfileMod.xml list into the upload
                // folder, and the shared list also names the source.
                Assert.True(oScanSource.CopySharedProfileFolder(strSource, strUpload, true));
                Assert.True(File.Exists(Path.Combine(strUpload, strSource, "A.ini")));
                Assert.Contains(strSource, File.ReadAllText(Path.Combine(strUpload, "SharedProfileMod.xml")));
                Assert.Contains(strSource, oScanSource.GetSharedProfileXMLString());
            }
        }

        [Fact]
        public void NewerRemoteFolderReplacesTheSharedOneAndIsListed()
        {
            string strSource = "Remote" + Guid.NewGuid().ToString("N");
            string strRemote = NewFolder("Remote");
            Directory.CreateDirectory(Path.Combine(strRemote, strSource));
            File.WriteAllText(Path.Combine(strRemote, strSource, "B.ini"), "[Scan]");
            // Five minutes ahead makes the listed folder newer than any shared copy; the "s"
            // format gives the sortable ISO 8601 form.
            string strDate = DateTime.Now.AddMinutes(5).ToString("s");

            using (ScanSource oScanSource = new ScanSource())
            {
                // The listed name carries a UNC-style prefix in front of the source folder name,
                // while the folder itself sits under strRemote.
                string strXml = "<GaltarixCaptureSharedProfiles><SharedProfileFolder><Name>" + Path.Combine(@"\\site\shared", strSource)
                    + "</Name><FolderModDateTime>" + strDate + "</FolderModDateTime></SharedProfileFolder></GaltarixCaptureSharedProfiles>";
                Assert.True(oScanSource.SaveSharedProfileXMLFromString(strXml, strRemote));
                // Reads the list just saved in strRemote and brings the newer folder into the
                // shared one.
                oScanSource.UpdateFromRemote(strRemote);

                Assert.True(File.Exists(Path.Combine(Shared, strSource, "B.ini")));
                Assert.Contains(strSource, oScanSource.GetSharedProfileXMLString());
            }
        }

        [Fact]
        public void WithoutTheScannerProfileComponentTheActiveProfileGoesToTheRegistry()
        {
            const string strCondor = @"HKEY_CURRENT_USER\Software\Galtarix\Condor\1.0\Settings";
            // The empty default and ?? cover both an absent value and an absent key, so the
            // finally block always has a string to write back.
            object oOld = Registry.GetValue(strCondor, "Active profile name", "") ?? "";
            // Cleared first, so the assertion cannot pass on a "Color" left from an earlier run.
            Registry.SetValue(strCondor, "Active profile name", "");
            try
            {
                using (ScanSource oScanSource = new ScanSource())
                {
                    oScanSource.ProfileName = "Color";
                    oScanSource.SetVRSProfile();
                }
                Assert.Equal("Color", Registry.GetValue(strCondor, "Active profile name", null));
            }
            finally
            {
                Registry.SetValue(strCondor, "Active profile name", oOld);
            }
        }

        [Fact]
        public void DatesWithinOneSecondCompareEqual()
        {
            using (ScanSource oScanSource = new ScanSource())
            {
                // The two times are 0.8 seconds apart and compare as 0.
                Assert.Equal(0, oScanSource.CompareProfileFolderDateTime("2026-01-01T10:00:00.4", "2026-01-01T10:00:01.2"));
                // Here they are two seconds apart, and the later first time gives a positive
                // result.
                Assert.True(oScanSource.CompareProfileFolderDateTime("2026-01-01T10:00:03", "2026-01-01T10:00:01") > 0);
            }
        }
    }
}
