using System;
using System.IO;
using Galtarix.Capture.AdminModule.InteropServices;
using Galtarix.RENLETEC.Configuration;
using Microsoft.VisualBasic.FileIO;
using Microsoft.Win32;
using Xunit;

namespace Galtarix.AscentCapture.Scripting.NetScript.Tests
{
    /// <summary>
    /// Script generation as the Administration calls it. The server path and the Visual Basic install are set in
    /// the registry before the generator first reads them, and put back afterwards.
    /// </summary>
    public class NetScriptGeneratorTests : IDisposable
    {
        private const string HKCU = @"HKEY_CURRENT_USER\Software\Galtarix Image Products\Ascent Capture";
        private const string VisualStudio = @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\VisualStudio\10.0";
        private static readonly string Server = Path.Combine(Path.GetTempPath(), "NetScriptTests", Guid.NewGuid().ToString("N"), "Server");
        private readonly object m_oOldServer;
        private readonly object m_oOldInstallDir;

        public NetScriptGeneratorTests()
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
        }

        [Fact]
        public void DocumentScriptProjectDeclaresEachIndexField()
        {
            string strDoc = "Invoice" + Guid.NewGuid().ToString("N");
            using (AdminLogin oLogin = new AdminLogin())
            {
                IAdminApplication oApp = oLogin.Login("Admin", "");
                oApp.CreateFieldType(strDoc + "Text");
                oApp.CreateDocumentClass(strDoc);
                DocumentClass oDocClass = (DocumentClass)((DocumentClasses)oApp.DocumentClasses)[strDoc];
                IFieldType oType = ((FieldTypes)oApp.FieldTypes)[strDoc + "Text"];
                oDocClass.CreateIndexField("Invoice Number", ref oType);

                new NetScriptGenerator().GenerateDocumentScript(oApp, strDoc, strDoc, "Invoice Script", 0x2A);
            }

            string strFolder = Path.Combine(Server, "AdminDB", "Scripts", "0000002a", "Invoice_Script");
            string strSource = File.ReadAllText(Path.Combine(strFolder, strDoc + ".vb"));
            Assert.Contains("Inherits DocumentValidationScript", strSource);
            Assert.Contains("<IndexFieldVariableAttribute(\"Invoice Number\")>", strSource);
            Assert.Contains("Dim WithEvents Invoice_Number As FieldScript", strSource);
            string strProject = File.ReadAllText(Path.Combine(strFolder, strDoc + ".vbproj"));
            Assert.Contains("<AssemblyName>" + strDoc + "</AssemblyName>", strProject);
            Assert.DoesNotContain("%", strProject);
        }
    }
}
