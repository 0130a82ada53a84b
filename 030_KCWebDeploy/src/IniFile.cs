using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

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

        // Managed in place of kernel32: the file is read as lines of [section] and key=value,
        // names compared without case.
        private static uint GetPrivateProfileString(
            string lpAppName, 
            string lpKeyName,
            string lpDefault, 
            StringBuilder lpReturnedString, 
            uint nSize,
            string lpFileName)
        {
            string value = lpDefault ?? string.Empty;
            if (File.Exists(lpFileName))
            {
                List<string> lines = new List<string>(File.ReadAllLines(lpFileName));
                int nEnd;
                int nKey = FindKey(lines, FindSection(lines, lpAppName, out nEnd), nEnd, lpKeyName);
                if (nKey >= 0)
                {
                    value = lines[nKey].Substring(lines[nKey].IndexOf('=') + 1).Trim();
                }
            }
            if (value.Length >= nSize)
            {
                value = value.Substring(0, (int)Math.Max(nSize, 1) - 1);
            }
            lpReturnedString.Length = 0;
            lpReturnedString.Append(value);
            return (uint)value.Length;
        }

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
        private static bool WritePrivateProfileString(
            string lpAppName, 
            string lpKeyName,
            string lpString, 
            string lpFileName)
        {
            List<string> lines = File.Exists(lpFileName) ? new List<string>(File.ReadAllLines(lpFileName)) : new List<string>();
            int nEnd;
            int nSection = FindSection(lines, lpAppName, out nEnd);
            if (nSection < 0)
            {
                if (lpKeyName == null || lpString == null)
                {
                    return true;
                }
                lines.Add("[" + lpAppName + "]");
                lines.Add(lpKeyName + "=" + lpString);
            }
            else if (lpKeyName == null)
            {
                lines.RemoveRange(nSection, nEnd - nSection);
            }
            else
            {
                int nKey = FindKey(lines, nSection, nEnd, lpKeyName);
                if (nKey < 0)
                {
                    if (lpString != null)
                    {
                        lines.Insert(nEnd, lpKeyName + "=" + lpString);
                    }
                }
                else if (lpString == null)
                {
                    lines.RemoveAt(nKey);
                }
                else
                {
                    lines[nKey] = lpKeyName + "=" + lpString;
                }
            }
            File.WriteAllLines(lpFileName, lines);
            return true;
        }

        /// <summary>
        /// Index of the [section] line, with nEnd set to the index after its last line; -1 when
        /// absent.
        /// </summary>
        private static int FindSection(List<string> lines, string strSection, out int nEnd)
        {
            int nSection = lines.FindIndex(l => string.Equals(l.Trim(), "[" + strSection + "]", StringComparison.OrdinalIgnoreCase));
            nEnd = nSection < 0 ? -1 : lines.FindIndex(nSection + 1, l => l.TrimStart().StartsWith("["));
            if (nSection >= 0 && nEnd < 0)
            {
                nEnd = lines.Count;
            }
            return nSection;
        }

        private static int FindKey(List<string> lines, int nSection, int nEnd, string strKey)
        {
            for (int i = nSection + 1; nSection >= 0 && i < nEnd; i++)
            {
                int n = lines[i].IndexOf('=');
                if (n > 0 && string.Equals(lines[i].Substring(0, n).Trim(), strKey, StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }
            return -1;
        }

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
