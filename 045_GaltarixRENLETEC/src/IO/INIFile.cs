using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Galtarix.RENLETEC.IO
    {
    /// <summary>
    /// Reads settings from .ini files.
    /// </summary>
    public class INIFile
        {
        protected static int GetProfileString(string strAppName, 
            string strKeyName, string strDefault, string strReturn, 
            int nSize)
            {
            return ReadProfileString(WinIniPath, strAppName, strKeyName, strDefault, strReturn, nSize);
            }

        protected static int GetPrivateProfileString(string strAppName,
            string strKeyName, string strDefault, string strReturn, int nSize, string strFilename)
            {
            return ReadProfileString(strFilename, strAppName, strKeyName, strDefault, strReturn, nSize);
            }

        /// <summary>
        /// win.ini, in the Windows folder (%windir%).
        /// </summary>
        internal static string WinIniPath
            {
            get { return Path.Combine(Environment.GetEnvironmentVariable("windir") ?? "", "win.ini"); }
            }

        /// <summary>
        /// Reads [strAppName] strKeyName= from an ini file (names ignore case) and copies the value,
        /// or strDefault, into the caller's buffer strReturn, as the Windows call does; returns the
        /// number of characters copied.
        /// </summary>
        internal static unsafe int ReadProfileString(string strFile, string strAppName,
            string strKeyName, string strDefault, string strReturn, int nSize)
            {
            string strValue = strDefault ?? "";
            if (File.Exists(strFile))
                {
                bool bInSection = false;
                foreach (string strRawLine in File.ReadAllLines(strFile))
                    {
                    string strLine = strRawLine.Trim();
                    if (strLine.StartsWith("[") && strLine.EndsWith("]"))
                        {
                        bInSection = string.Equals(strLine.Substring(1, strLine.Length - 2).Trim(), strAppName, StringComparison.OrdinalIgnoreCase);
                        continue;
                        }
                    int nEquals = strLine.IndexOf('=');
                    if (bInSection && nEquals > 0 && string.Equals(strLine.Substring(0, nEquals).Trim(), strKeyName, StringComparison.OrdinalIgnoreCase))
                        {
                        strValue = strLine.Substring(nEquals + 1).Trim();
                        break;
                        }
                    }
                }
            int nLength = Math.Min(strValue.Length, Math.Min(nSize, strReturn.Length) - 1);
            fixed (char* pBuffer = strReturn)
                {
                for (int i = 0; i < nLength; i++)
                    {
                    pBuffer[i] = strValue[i];
                    }
                }
            return nLength;
            }

        private string m_strFile;

        /// <summary>
        /// Constructor for a specific INIFile file.
        /// </summary>
        /// <param name="strFile">Full path of INIFile file.</param>
        public INIFile(string strFile)
            {
            m_strFile = strFile;
            }
        
        /// <summary>
        /// Constructor for the windows.ini file.
        /// </summary>
        public INIFile()
            { 
            }

        /// <summary>
        /// Get the setting for the strKey of section strSection.
        /// </summary>
        /// <param name="strSection">A file section.</param>
        /// <param name="strKey">The setting being asked for.</param>
        /// <returns>The setting value.</returns>
        public string GetSetting(string strSection, string strKey)
        {
            if (!string.IsNullOrEmpty(m_strFile))
            {
                return GetINISetting(m_strFile, strSection, strKey);
            }

            return GetWinINISetting(strSection, strKey);
        }

        /// <summary>
        /// Get the setting from the windows.ini file. 
        /// </summary>
        /// <seealso cref="GetSetting"/>
        /// <param name="strSection">A windows.ini file section. e.g. Intl.</param>
        /// <param name="strKey">A key within the section. e.g. sCurrency.</param>
        public static string GetWinINISetting(string strSection, string strKey)
        {
            string strBuffer = new StringBuilder().AppendFormat("{0,512}", " ").ToString();

            int nLength = GetProfileString(strSection, strKey, "", strBuffer, 
                strBuffer.Length);

            return strBuffer.Substring(0, nLength);
        }

        /// <summary>
        /// Get a setting from a .ini file.
        /// </summary>
        /// <seealso cref="GetSetting"/>
        /// <seealso cref="GetWinINISetting"/>
        /// <param name="strFile">The full path of the .ini file.</param>
        /// <param name="strSection">The section within the .ini file.</param>
        /// <param name="strKey">A key within the section.</param>
        public static string GetINISetting(string strFile, string strSection,
            string strKey)
        {

            string strBuffer = new StringBuilder().AppendFormat("{0,512}", " ").ToString();

            int nLength = GetPrivateProfileString(strSection, strKey, "", strBuffer,
                strBuffer.Length, strFile);

            return strBuffer.Substring(0, nLength);
        }
        }
    }
