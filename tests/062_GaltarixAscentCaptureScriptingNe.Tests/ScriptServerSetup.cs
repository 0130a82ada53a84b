using System;
using System.IO;
using Microsoft.VisualBasic.FileIO;
using Microsoft.Win32;

namespace Galtarix.AscentCapture.Scripting.NetScript.Tests
{
    /// <summary>
    /// The server folder with the script templates, and the Visual Basic install that the generator looks for. The
    /// server path is set in the registry before the suite first reads it (it keeps the first one it reads), so every
    /// test class shares one folder; the settings are put back afterwards.
    /// </summary>
    public abstract class ScriptServerSetup : IDisposable
    {
        private const string HKCU = @"HKEY_CURRENT_USER\Software\Galtarix Image Products\Ascent Capture";
        private const string VisualStudio = @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\10.0";
        protected static readonly string Server = Path.Combine(Path.GetTempPath(), "NetScriptTests", Guid.NewGuid().ToString("N"), "Server");
        private readonly object m_oOldServer;
        private readonly object m_oOldInstallDir;

        protected ScriptServerSetup()
        {
            m_oOldServer = Registry.GetValue(HKCU, "ServerPath", null);
            m_oOldInstallDir = Registry.GetValue(VisualStudio, "InstallDir", null);
            SetUserSetting("ServerPath", Server);
            Registry.SetValue(VisualStudio, "InstallDir", Path.GetTempPath());
            string strTemplates = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "062_GaltarixAscentCaptureScriptingNe", "src", "Scripts");
            FileSystem.CopyDirectory(strTemplates, Path.Combine(Server, "AdminDB", "Scripts"), true);
        }

        /// <summary>Sets the user's install setting, which the machine's gives way to; null removes it.</summary>
        private static void SetUserSetting(string strName, object oValue)
        {
            if (oValue == null)
                Registry.CurrentUser.CreateSubKey(@"Software\Galtarix Image Products\Ascent Capture").DeleteValue(strName, false);
            else
                Registry.SetValue(HKCU, strName, oValue);
        }

        public void Dispose()
        {
            SetUserSetting("ServerPath", m_oOldServer);
            if (m_oOldInstallDir == null)
                Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\VisualStudio\10.0", true)?.DeleteValue("InstallDir", false);
            else
                Registry.SetValue(VisualStudio, "InstallDir", m_oOldInstallDir);
        }
    }
}
