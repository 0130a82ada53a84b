using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using Galtarix.RENLETEC.Configuration;
using System.Text;
using System.IO;
using Galtarix.RENLETEC.Error;
using System.Reflection;
using System.Reflection.Emit;
using System.Security;

namespace Galtarix.RENLETEC.Log
{
    /// <summary>
    /// Implementation for the Ascent logging interface, which abstracts the logging mechanism    
    /// </summary>
    /// <qualifiedOldName>DorvolinAx.clTextLog</qualifiedOldName>
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [Guid("88EDE356-27C7-4af6-A804-F6EED13E1D11")]
    public class CaptureLog : ICaptureLog
    {
        /// <summary>
        /// Log level a caller passes as the line argument of LogError.
        /// </summary>
        public enum LogLevel
        {
            LOG_CHECKPOINT
        }

        /// <summary>
        /// Component a caller passes as the package argument of LogError.
        /// </summary>
        public enum ComponentType
        {
            KF_UTILITIES
        }

        /// <summary>
        /// Each failed write attempt is retried up to this many times, so a single line can make 11
        /// tries in all.
        /// </summary>
        const int cm_nMaxRetryCoun = 10;
        /// <summary>
        /// CTextLog passes this to Thread.Sleep, so it means 1 ms between retries and not one
        /// second.
        /// </summary>
        const int cm_nIntervalBetweenRetries = 1;

        private string m_strAppName = null;
        private string m_strVersion = null;

        private string m_strAppPath = null;
        private string m_strStationID = null;

        private CTextLog m_oLog;

        /// <summary>
        /// Public constructor
        /// </summary>
        /// <qualifiedOldName>DorvolinAx.clTextLog::clTextLog</qualifiedOldName>
        public CaptureLog()
        {
            string strOut;
            // HKCU is tried first and HKLM second, so a per-user redirection wins over the
            // machine-wide one.
            const bool bHKCU = true;

            // Delamination is the act of creating separate client files and server files for capture
            // HCLM is now deprecated, in favor of using HKCU for client files.
            // However, since Capture still supports a mixed environment, check HKLM in order to avoid "missing" files in that situation
            string strPath = GetLogFilePath(bHKCU, out strOut);
            // A null or empty path from HKCU means no redirection is set or it failed, so the HKLM
            // setting is tried next.
            if (strPath == null || strPath.Length == 0)
                strPath = GetLogFilePath(!bHKCU, out strOut);
            // If neither hive gives a usable folder, logs go to the Logs folder under the server
            // path.
            if (strPath == null || strPath.Length == 0)
                strPath = Path.Combine(GetServerPath(), "Logs");
                      
            // This local-path folder is the fallback target while the main folder is unwritable.
            string strAltPath = Path.Combine(GetLocalPath(), "Logs");
            this.m_oLog = new CTextLog(strPath, strAltPath, "ERR");
            this.m_oLog.RetryCount = cm_nMaxRetryCoun;
            this.m_oLog.RetryInterval = cm_nIntervalBetweenRetries;

            // strOut holds the result of the last GetLogFilePath call only, so a notice from the
            // HKCU pass is lost if HKLM is then read.
            if (strOut != null)
            {
               // The redirection notice is written to the server ERR log, so it is still recorded
               // when the redirected folder is the one that failed.
               this.m_oLog.SetLogFile(GetServerPath() + "\\Logs\\ERR");
               this.m_oLog.WriteLogLine(strOut);
               // This restores the resolved folder as the target for all later error lines.
               this.m_oLog.SetLogFile(Path.Combine(strPath, "ERR"));
            }
        }

        /// <summary>
        /// Sets the name and the version of the calling process into the log object for cross reference with other Capture logs
        /// </summary>
        /// <param name="strAppName">Name of the client application</param>
        /// <param name="strVersion">Version of the client application</param>
        /// <qualifiedOldName>DorvolinAx.clTextLog::SetAppInfo</qualifiedOldName>
        public void SetAppInfo(string strAppName, string strVersion)
        {
            this.m_strAppName = strAppName;
            this.m_strVersion = strVersion;
        }

        /// <summary>
        /// Adds a new entry into the log, with error and user info
        /// </summary>
        /// <param name="strSource">Source of the error, e.g clDorvolinAx::KFXAX_foo</param>
        /// <param name="nLine">Line where the error occurred</param>
        /// <param name="nPkg">The package ID where the error occurred</param>
        /// <param name="nErr1">The first error ID</param>
        /// <param name="nErr2">The second error ID</param>
        /// <param name="nErr3">The third error ID</param>
        /// <param name="strMsg1">First extra error message </param>
        /// <param name="strMsg2">Second extra error message </param>
        /// <param name="strMsg3">Third extra error message </param>
        /// <qualifiedOldName>DorvolinAx.clTextLog::LogError</qualifiedOldName>
        public void LogError(string strSource,
                      int    nLine,
                      int    nPkg,
                      int    nErr1,
                      int    nErr2,
                      int    nErr3,
                      string strMsg1,
                      string strMsg2,
                      string strMsg3)
        {

            // The line is written straight to the file and never goes through UpdateLog, so it
            // gets no thread header and is not kept in the last-lines buffer.
            string strLine = FormatMessage(strSource, nLine, nPkg, nErr1, nErr2, nErr3, strMsg1, strMsg2, strMsg3);
            m_oLog.WriteLogLine(strLine);
        }

        /// <summary>
        /// IsUserInteractive asks the underlying system if it is allowing user interaction
        /// This is implemented to prevent message boxes in non-user interactive components...e.g. the server
        /// </summary>
        /// <returns>True/false if we are in a user-interactive environment</returns>
        public bool IsUserInteractive()
        {
            return Environment.UserInteractive;
        }
        
        /// <summary>
        /// This builds one comma-separated record: timestamp, five hex fields, client info, source,
        /// line number, then the three messages.
        /// </summary>
        private string FormatMessage(string strSource, 
                                     int    nLine,
                                     int    nPkg,
                                     int    nErr1,
                                     int    nErr2,
                                     int    nErr3,
                                     string strMsg1,
                                     string strMsg2,
                                     string strMsg3)
        {
            StringBuilder oBuilder = new StringBuilder();

            oBuilder.AppendFormat(@"{0:yyyy-MM-dd HH:mm:ss}, ", DateTime.Now);
            // Every hex field is padded to 8 digits, for example nPkg 26 becomes 0x0000001A.
            oBuilder.AppendFormat(@"0x{0}, ", 24.ToString("X").PadLeft(8, '0'));
            oBuilder.AppendFormat(@"0x{0}, ", nPkg.ToString("X").PadLeft(8, '0'));
            oBuilder.AppendFormat(@"0x{0}, ", nErr1.ToString("X").PadLeft(8, '0'));
            oBuilder.AppendFormat(@"0x{0}, ", nErr2.ToString("X").PadLeft(8, '0'));
            oBuilder.AppendFormat(@"0x{0}, ", nErr3.ToString("X").PadLeft(8, '0'));
            oBuilder.AppendFormat("{0}, ", GetFormattedClientInfo());
            oBuilder.AppendFormat("{0}, ", strSource);
            oBuilder.AppendFormat("{0:G}, ", nLine);
            oBuilder.AppendFormat("{0}, {1}, {2}", strMsg1, strMsg2, strMsg3);

            return oBuilder.ToString();
        }

        /// <summary>
        /// Returns the redirection folder for the given hive, or null when it is unset or cannot be
        /// created. Any message about the redirection is passed back through strRedirectionInfo.
        /// </summary>
        private string GetLogFilePath(bool bHKCU, out string strRedirectionInfo)
        {
            strRedirectionInfo = null;
            string strDescFP = null;
            
            try
            {
                // Retrieve & verify the 'LogFilePath' registry value..
                strDescFP = AscentInfo.GetRegistrySetting("LogFilePath", bHKCU);
                // The folder is created only when it is missing, and a failure to create it
                // disables redirection for this hive.
                if (strDescFP != null && strDescFP != "" && !Directory.Exists(strDescFP))
                {
                    try
                    {
                        // Try to create the directory to which we've been asked to redirect logging...
                        DirectoryInfo dirInfo = Directory.CreateDirectory(strDescFP);
                        dirInfo.Create();
                    }
                    catch
                    {
                        // We weren't able to access the redirection directory; store an error message...
                        strRedirectionInfo = "{0}, Log file redirection failure, Computer: {1} User: {2} - Failure redirecting log files to {3}";
                        strRedirectionInfo = string.Format(strRedirectionInfo, System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), System.Environment.MachineName, System.Environment.UserName, strDescFP);
                        return null;
                    }
                }

                // Retrieve the 'LastLogFilePath' value from the registry...
                string strLastLogRedirectFP = AscentInfo.GetRegistrySetting("LastLogFilePath", bHKCU);

                // Compare the last 'LogFilePath' value with the current...
                if (strLastLogRedirectFP != strDescFP)
                {
                    // If they differ, update the 'LastLogFilePath'
                    AscentInfo.SetRegistrySetting("LastLogFilePath", strDescFP, bHKCU);

                    // Store a notification message to be logged later...
                    strRedirectionInfo = "{0}, Log files have been redirected, Computer: {1} User: {2} - redirected log files to {3}";
                    strRedirectionInfo = string.Format(strRedirectionInfo, System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), System.Environment.MachineName, System.Environment.UserName, strDescFP);
                }
            }
            catch
            {
                // Any registry failure falls back to no redirection, and a notice formatted before
                // the failure is still returned.
                strDescFP = null;
            }

            return strDescFP;
        }

        private string GetServerPath()
        {
            return AscentInfo.ServerPath;
        }

        private string GetLocalPath()
        {
            return AscentInfo.LocalPath;
        }

       /// <summary>
       /// App name, version, path and station are looked up once and cached, so later calls reuse
       /// the first values.
       /// </summary>
       private string GetFormattedClientInfo()
        {
            // A null name means SetAppInfo was never called. In that case both the name and the
            // version are taken from the running process.
            if (m_strAppName == null)
            {
                Assembly oCallingExe = System.Reflection.Assembly.GetEntryAssembly();

                if (null != oCallingExe)
                {
                    m_strAppName = oCallingExe.GetName().Name;
                }
                else
                {
                    Process oCallingProcess = Process.GetCurrentProcess();
                    m_strAppName = oCallingProcess.MainModule.FileVersionInfo.FileDescription;
                }
                // The version comes from the assembly that called this method, not from the entry
                // assembly.
                FileVersionInfo oVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetCallingAssembly().Location);
                m_strVersion = oVersionInfo.FileVersion;
            }

            if (m_strAppPath == null)
            {
                m_strAppPath = AscentInfo.ExePath;
                m_strStationID = AscentInfo.StationID;
            }

            // This yields four of the comma-separated fields in the log record.
            return string.Format("{0}, {1}, {2}, {3}", m_strAppPath, m_strAppName, m_strStationID, m_strVersion);
        }
    }
}
