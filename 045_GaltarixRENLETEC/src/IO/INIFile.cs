using System.Runtime.InteropServices;
using System.Text;

namespace Galtarix.RENLETEC.IO
    {
    /// <summary>
    /// Reads settings from .ini files.
    /// </summary>
    public class INIFile
        {
        [DllImport("Kernel32.dll", EntryPoint = "GetProfileString", CharSet = CharSet.Auto)]
        protected static extern int GetProfileString(string strAppName, 
            string strKeyName, string strDefault, string strReturn, 
            int nSize);

        [DllImport("Kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = CharSet.Auto)]
        protected static extern int GetPrivateProfileString(string strAppName,
            string strKeyName, string strDefault, string strReturn, int nSize, string strFilename);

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
