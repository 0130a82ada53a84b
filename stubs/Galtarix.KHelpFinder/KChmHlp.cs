// Stand-in for the native help finder COM object: opens the program's .chm help file through the shell.
using System;
using System.Diagnostics;
using System.IO;

namespace Galtarix.KHelpFinder
{
    public interface KChmHlp
    {
        void ShowHelp(string strModulePath, int nTopicID);
        string ServicePack { get; }
    }

    public class KChmHlpClass : KChmHlp
    {
        /// <summary>The installed service pack, as the installer records it; empty when none is recorded.</summary>
        public string ServicePack
        {
            get
            {
                using (Microsoft.Win32.RegistryKey oKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Galtarix Image Products\Ascent Capture\3.0"))
                {
                    return oKey == null ? string.Empty : Convert.ToString(oKey.GetValue("ServicePack", string.Empty));
                }
            }
        }

        /// <summary>The help file of a module sits beside it under the same name with the .chm extension.</summary>
        public void ShowHelp(string strModulePath, int nTopicID)
        {
            string strHelpFile = Path.ChangeExtension(strModulePath ?? string.Empty, ".chm");
            if (!File.Exists(strHelpFile))
            {
                Trace.WriteLine(string.Format("Help file not found: {0} (topic {1})", strHelpFile, nTopicID));
                return;
            }
            try
            {
                Process.Start(new ProcessStartInfo(strHelpFile) { UseShellExecute = true });
            }
            catch (System.ComponentModel.Win32Exception e)
            {
                Trace.WriteLine(string.Format("No viewer for {0}: {1}", strHelpFile, e.Message));
            }
        }
    }
}
