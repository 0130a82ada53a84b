/*
 * Starts the InstSvc program in the executable's directory with a fixed quoted key argument,
 * adding "/d" only when that is the sole argument. Any exception is shown in an error box titled
 * with a resource string and the server's display name.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;

using Galtarix.ACService.Utility;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.ACLicSrv;

namespace Galtarix.RENLETEC.ACLicSrv.ACLicSrvCfg
{
    class ACLicSrvCfgApp
    {
        [STAThread]
        static void Main(string[] args)
        {
            try
            {
                // The lowercase comparison also accepts "/D"; extra or other arguments launch
                // without options.
                if ((args.Length == 1) && (args[0].ToLower().CompareTo("/d") == 0))
                    LaunchInstSvc("/d");
                else
                    LaunchInstSvc("");
            }
            catch (Exception e)
            {
                ACSvcUtlRes acRes = new ACSvcUtlRes();
                string szCaptFmt = acRes.GetString("Enable");
                string szError = e.Message;
                string szCaption = string.Format("{0} {1}", szCaptFmt, new LicServer().DisplayName);
                MessageBox.Show(null, szError, szCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return;
        }

        private static void LaunchInstSvc(string strOptions)
        {
            string strPath = System.IO.Path.Combine(AscentInfo.ExePath, "InstSvc");
            // The trailing space separates the quoted key from the appended option.
            string strArgs = "/k \"Licensing\\Licensing Service\" ";
            strArgs += strOptions;
            ProcessStartInfo procInfo = new ProcessStartInfo(strPath, strArgs);
            // Process.Start does not wait for InstSvc to exit.
            Process.Start(procInfo);
        }
    }
}
