/*
 * Migrates license registry values and data files from their older locations to the newer SAL
 * locations, without overwriting anything already there. The constructor resolves all four folders
 * once. NeedsUpgrade decides whether to migrate by checking for a single target file, and Upgrade
 * performs the registry and file copies. Registry values are copied under HKEY_LOCAL_MACHINE and
 * under every user hive in HKEY_USERS.
 */
using System;
using System.IO;
using Microsoft.Win32;
using Galtarix.RENLETEC.Configuration;
using System.Security.AccessControl;

namespace Galtarix.RENLETEC.ACLicSrv {
    /// <summary>
    /// Copies license data from the older Capture locations to the new locations used by SAL.
    /// </summary>
    internal class UpgradeLicenseData {
        /// <summary>
        /// Resolved once in the constructor and only read afterwards.
        /// </summary>
        private readonly string CaptureServerDataFilesLocation;
        private readonly string CaptureClientDataFilesLocation;
        private readonly string SalServerDataFilesLocation;
        private readonly string SalClientDataFilesLocation;

        internal UpgradeLicenseData() {
            //Capture Server data files location
            string commonAppDataFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
            string captureServerDataFilesLocation = Path.Combine(commonAppDataFolder, "Galtarix");
            captureServerDataFilesLocation = Path.Combine(captureServerDataFilesLocation, "Capture"); ;
            captureServerDataFilesLocation = Path.Combine(captureServerDataFilesLocation, "Server");
            captureServerDataFilesLocation = Path.Combine(captureServerDataFilesLocation, "DB");
            // Fallback chain for the old server data folder. It tries the CommonApplicationData
            // path first, then a folder relative to ExePath, and finally LocalPath\Reserved. The
            // last fallback is used without checking that it exists.
            if (!Directory.Exists(captureServerDataFilesLocation)) {
                // A standalone install goes up one level from ExePath, and other installs go up
                // two. For example, with ExePath C:\P\Bin the standalone path is
                // C:\P\Bin\..\Server\DB\.
                captureServerDataFilesLocation = AscentInfo.IsStandalone() ? AscentInfo.ExePath + "\\..\\Server\\DB\\" : AscentInfo.ExePath + "\\..\\..\\Server\\DB\\";
                if (!Directory.Exists(captureServerDataFilesLocation)) {
                    captureServerDataFilesLocation = AscentInfo.LocalPath + "\\Reserved\\";
                }
            }
            CaptureServerDataFilesLocation = captureServerDataFilesLocation;

            //Capture Client data files location
            CaptureClientDataFilesLocation = AscentInfo.LocalPath + "\\Scripts\\";

            //SAL Server data files location
            SalServerDataFilesLocation = Path.Combine(commonAppDataFolder, "Galtarix");
            SalServerDataFilesLocation = Path.Combine(SalServerDataFilesLocation, "AppLogging");
            SalServerDataFilesLocation = Path.Combine(SalServerDataFilesLocation, "DB");

            //SAL Client data files location
            SalClientDataFilesLocation = Path.Combine(commonAppDataFolder, "Galtarix Image Products");
            SalClientDataFilesLocation = Path.Combine(SalClientDataFilesLocation, "Local");
            SalClientDataFilesLocation = Path.Combine(SalClientDataFilesLocation, "Scripts");
        }

        /// <summary>
        /// Copies registry values first, then the server data files, then one client script file.
        /// Each copy skips any target that already exists, so repeating the call changes nothing
        /// that was already migrated.
        /// </summary>
        public void Upgrade() {
            CopyRegistryData("CLSID");
            CopyRegistryData("CodeBase");
            CopyRegistryData("ForceLicDebugLog");
            CopyRegistryData("LicVolumeSyncLimit");
            CopyRegistryData("LicVolumeUseLog");
            CopyRegistryData("SendRemoteLog");
            CopyRegistryData("SendRemoteLog");
            CopyRegistryData("LicAutoRequestRemoteLog");

            // Each pair maps an old file name to its new name in the SAL server folder.
            CopyServerFileData("GeI4kSDF.ALX", "GeI4kSDF.LOG");
            CopyServerFileData("K324MtFz.ALX", "K324MtFz.LOG");
            CopyServerFileData("1y4AK2r5.ALX", "1y4AK2r5.LOG");
            CopyServerFileData("1z4g2x35.ALX", "1z4g2x35.LOG");
            CopyServerFileData("rYmxzv4.ALX", "rYmxzv4.LOG");
            CopyServerFileData("19Mt73x.ALX", "19Mt73x.LOG");
            CopyClientFileData("FormDef.sbx", "FormDef.scr");
        }

        public bool NeedsUpgrade() {
            // The presence of this one file in the SAL server folder marks the migration as done.
            // If its source file does not exist, nothing is copied and this keeps returning true.
            return !File.Exists(Path.Combine(SalServerDataFilesLocation, "1y4AK2r5.LOG"));
        }

        private void CopyRegistryData(string name) {
            // Handles the machine-wide key first, then the same value under each user hive.
            CopyRegistryData(Registry.LocalMachine,
                "SOFTWARE\\Galtarix Image Products\\Ascent Capture\\3.0",
                "Software\\Galtarix\\SALic",
                name);
            // Each subkey of HKEY_USERS is a loaded user hive. The old and new key paths are
            // rebuilt under each one.
            string[] subKeyNames = Registry.Users.GetSubKeyNames();
            foreach (string subKey in subKeyNames) {
                CopyRegistryData(Registry.Users,
                    subKey + "\\Software\\Galtarix Image Products\\Ascent Capture",
                    subKey + "\\Software\\Galtarix\\SALic",
                    name);
            }
        }

        /// <summary>
        /// Copies one named value from the old key to the new key under the given root. Nothing
        /// happens if the old key or the value is missing.
        /// </summary>
        private void CopyRegistryData(RegistryKey key, string oldSubKeyName, string newSubKeyName, string name) {
            // ExecuteKey rights are enough here because the old key is only read.
            RegistryKey oldSubKey = key.OpenSubKey(oldSubKeyName, RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey);
            if (oldSubKey == null) {
                return;
            }
            object value = oldSubKey.GetValue(name);
            if (value != null) {
                // The new key is opened for writing and created if it does not exist yet.
                RegistryKey newSubKey = key.OpenSubKey(newSubKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree, RegistryRights.FullControl);
                if (newSubKey == null) {
                    newSubKey = key.CreateSubKey(newSubKeyName);
                }
                // An existing value in the new key is never overwritten.
                if (newSubKey.GetValue(name) == null) {
                    newSubKey.SetValue(name, value);
                }
            }
        }

        private void CopyClientFileData(string captureFileName, string salFileName) {
            CopyFileData(CaptureClientDataFilesLocation, captureFileName, SalClientDataFilesLocation, salFileName);
        }

        private void CopyServerFileData(string captureFileName, string salFileName) {
            CopyFileData(CaptureServerDataFilesLocation, captureFileName, SalServerDataFilesLocation, salFileName);
        }

        /// <summary>
        /// Copies one file only when the source exists and the target does not.
        /// </summary>
        private void CopyFileData(string captureLocation, string captureFileName, string salLocation, string salFileName) {
            string sourceFile = Path.Combine(captureLocation, captureFileName);
            string targetFile = Path.Combine(salLocation, salFileName);
            if (File.Exists(sourceFile)) {
                if (!File.Exists(targetFile)) {
                    // Creates the target folder first, because File.Copy fails when the
                    // destination directory is missing.
                    Directory.CreateDirectory(salLocation);
                    File.Copy(sourceFile, targetFile);
                }
            }
        }
    }
}
