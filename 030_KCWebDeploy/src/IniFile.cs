using System.Text;
using System.Runtime.InteropServices;

namespace KCWebDeploy
{
    /// <summary>
    /// Thin wrapper over the Win32 private-profile functions; every read and write goes straight to
    /// the file named at construction, with no caching.
    /// </summary>
    internal class IniFile
    {
        private string m_strIniPath;

        /// <summary>
        /// Custom IniFile
        /// </summary>
        /// <param name="strIniPath">File name of INI file</param>
        internal IniFile(string strIniPath)
        {
            this.m_strIniPath = strIniPath;
        }

        [DllImport("kernel32.dll")]
        private static extern uint GetPrivateProfileString(
            string lpAppName, 
            string lpKeyName,
            string lpDefault, 
            StringBuilder lpReturnedString, 
            uint nSize,
            string lpFileName);

        /// <summary>
        /// Gets data from INI
        /// </summary>
        /// <param name="strSection">Group in INI file</param>
        /// <param name="strKeyName">Key to get value for</param>
        /// <param name="strDefaultValue">Default value if Key is not defined</param>
        /// <returns>Value of Key or Default value if Key is not defined</returns>
        public string GetSettingString(string strSection, string strKeyName, string strDefaultValue)
        {
            // Stays the default when the call returns zero, so an empty value and a missing key
            // both yield the default.
            string strReturnValue = strDefaultValue;

            // Allocate a 512 character buffer to hold the Key value.
            StringBuilder sbKeyValueBuffer = new StringBuilder(512);

            // Retrieve the Key value
            if (IniFile.GetPrivateProfileString(strSection, strKeyName,
                strDefaultValue, sbKeyValueBuffer, (uint)sbKeyValueBuffer.Capacity,
                this.m_strIniPath) > 0)
            {
                // Return the string form of the retrieved value
                strReturnValue = sbKeyValueBuffer.ToString();
            }

            // Values of 511 characters or more come back cut off, since the buffer holds 512
            // including the terminator.
            return strReturnValue;
        }

        /// <summary>
        /// Passing a null value through this call deletes the key rather than writing an empty
        /// string.
        /// </summary>
        [DllImport("kernel32.dll")]
        private static extern bool WritePrivateProfileString(
            string lpAppName, 
            string lpKeyName,
            string lpString, 
            string lpFileName);

        /// <summary>
        /// Writes data to the INI File
        /// </summary>
        /// <param name="strSection">Group in INI file</param>
        /// <param name="strKeyName">Key to write the value for</param>
        /// <param name="strValue">Value to write</param>
        /// <returns>True if successful</returns>
        public bool WriteSettingString(string strSection, string strKeyName, string strValue)
        {
            // Writes the key value pair into the specified INI file
            bool bReturnValue = IniFile.WritePrivateProfileString(strSection, strKeyName, strValue,
                this.m_strIniPath);
            // False means the file or section could not be written; callers here ignore it.
            return bReturnValue;
        }
    }
}
