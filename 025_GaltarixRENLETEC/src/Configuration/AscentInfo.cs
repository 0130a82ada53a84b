#region Using Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Diagnostics;
using System.Globalization;
using System.Resources;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Text;
using System.Threading;
using System.Xml;

using Microsoft.Win32;

#endregion

namespace Galtarix.RENLETEC.Configuration
{
    #region KfxVersion

    /// <summary>
    /// Splits a dotted version string into numeric parts. The meaning of each position depends on
    /// how many parts there are.
    /// </summary>
    internal class KfxVersion
    {
        private int m_nMajor = 0;
        private int m_nMinor = 0;
        private int m_nServicePack = 0;
        private int m_nFixPack = 0;
        private int m_nBuild = 0;
        private string m_strFixNumber = "0";

        public KfxVersion(string strKfxVersionNum)
        {
            ParseKfxVersion(strKfxVersionNum);
        }

        /// <summary>
        /// Parses the galtarix version.
        /// </summary>
        /// <param name="strKfxVersion">The string galtarix version.</param>
        protected void ParseKfxVersion(string strKfxVersion)
        {
            if (!(string.IsNullOrEmpty(strKfxVersion)))
            {
                // A null or empty string leaves every part at its initial value: 0, with FixNumber
                // "0". A part that is not an integer reads as 0 instead of throwing.
                string[] arrVersion = strKfxVersion.Split(".".ToCharArray());

                if (arrVersion.Length >= 1)
                {
                    Major = TryParseInt(arrVersion[0]);
                }

                if (arrVersion.Length >= 2)
                {
                    Minor = TryParseInt(arrVersion[1]);
                }

                if (arrVersion.Length >= 3)
                {
                    Build = TryParseInt(arrVersion[2]);
                }

                if (arrVersion.Length >= 6)
                {
                    // With six or more dot-separated parts the third part is read as the service
                    // pack and the sixth part as the build. For example, "6.0.2.1.123.4567" gives
                    // Major 6, Minor 0, ServicePack 2, FixPack 1, FixNumber "123" and Build 4567.
                    // With three to five parts the third part is the build. For example,
                    // "6.0.8.1234" gives Build 8 and ServicePack 0.
                    ServicePack = TryParseInt(arrVersion[2]);
                    FixPack = TryParseInt(arrVersion[3]);
                    FixNumber = arrVersion[4];
                    Build = TryParseInt(arrVersion[5]);
                }
            }
        }

        /// <summary>
        /// Returns 0 for null, empty or non-numeric text, or for a value outside the Int32 range,
        /// so a malformed version never throws.
        /// </summary>
        protected int TryParseInt(string strNumber)
        {
            int nReturn = 0;
            Boolean bParsable = false;
            bParsable = Int32.TryParse(strNumber, out nReturn);
            if (bParsable)
            {
                return nReturn;
            }
            else
            {
                return 0;
            }
        }



        public int Major
        {
            get
            {
                return m_nMajor;
            }

            set
            {
                m_nMajor = value;
            }
        }

        public int Minor
        {
            get
            {
                return m_nMinor;
            }

            set
            {
                m_nMinor = value;
            }
        }

        public int ServicePack
        {
            get
            {
                return m_nServicePack;
            }

            set
            {
                m_nServicePack = value;
            }
        }

        public int FixPack
        {
            get
            {
                return m_nFixPack;
            }

            set
            {
                m_nFixPack = value;
            }
        }

        public string FixNumber
        {
            get
            {
                return m_strFixNumber;
            }

            set
            {
                m_strFixNumber = value;
            }
        }

        public int Build
        {
            get
            {
                return m_nBuild;
            }

            set
            {
                m_nBuild = value;
            }
        }
    }
    #endregion

    [ComVisible(true)]
    [Guid("0B9586CE-879C-4f03-A638-644AD82B09EF")]
    [ClassInterface(ClassInterfaceType.None)]
    public class AscentInfo: IAscentInfo
    {
        #region Public Static Functions

        /// <summary>
        /// Server Path of Ascent
        /// </summary>
        public static string ServerPath
        {
            get
            {
                // The server path is cached after the first non-empty read. If both registry reads
                // come back empty, nothing is cached and the registry is read again on the next
                // call.
                if (string.IsNullOrEmpty(sm_strServerPath))
                {
                    lock (sm_oLock)
                    {
                        // read the current user value
                        string strServerPath = GetRegistrySetting(cm_strServerPath, true /* bCurrentUserKey */);

                        // if it's empty, try to get an "all users" value
                        if (string.IsNullOrEmpty(strServerPath))
                        {
                            strServerPath = GetRegistrySetting(cm_strServerPath);
                        }

                        // ensure server path
                        if (!string.IsNullOrEmpty(strServerPath))
                        {
                            // fix server path
                            sm_strServerPath = GetShortPath(strServerPath);

                            // if GetShortPath fails it returns an empty string, so revert to what we got out of the registry
                            if (string.IsNullOrEmpty(sm_strServerPath))
                            {
                                sm_strServerPath = strServerPath;
                            }
                        }
                    }
                }

                // return result
                return sm_strServerPath;
            }
        }

        /// <summary>
        /// Get the short form of a path (8.3 file path)
        /// </summary>
        /// <param name="strPath">The path</param>
        /// <returns>The short path</returns>
        static int GetShortPathName(string strPath, StringBuilder strShortPath, int nShortPathLength)
        {
            // There are no 8.3 names here: the short path is the path itself. As on Windows, a
            // path that does not exist, or does not fit, gives 0.
            if (string.IsNullOrEmpty(strPath) || !(File.Exists(strPath) || Directory.Exists(strPath)))
                return 0;
            if (strPath.Length >= nShortPathLength)
                return strPath.Length + 1;
            strShortPath.Length = 0;
            strShortPath.Append(strPath);
            return strPath.Length;
        }

        /// <summary>
        /// Local Path of Ascent
        /// </summary>
        public static string LocalPath
        {
            get
            {
                // validate function behavior
                if (string.IsNullOrEmpty(sm_strLocalPath))
                {
                    lock(sm_oLock)
                    { 
                        string strLocalPath = GetRegistrySetting(cm_strLocalPath);
                        sm_strLocalPath = GetShortPath(strLocalPath);

                        // if GetShortPath fails it returns an empty string, so revert to what we got out of the registry
                        if (string.IsNullOrEmpty(sm_strLocalPath))
                        {
                            sm_strLocalPath = strLocalPath;
                        }
                    }
                }

                // return result
                return sm_strLocalPath;
            }
        }

        /// <summary>
        /// Executable Path of Ascent
        /// </summary>
        public static string ExePath
        {
            get
            {
                // validate function behavior
                if (sm_strExePath.Length == 0)
                {
                    sm_strExePath = GetRegistrySetting(cm_strExePath);
                }

                // return result
                return sm_strExePath;
            }
        }

        /// <summary>
        /// Station Name within Ascent System (Contains Session and InstanceID)
        /// </summary>
        public static string StationID
        {
            get
            {
                // Start with the basic stationID
                string strStationID = StationIDRaw;

                // Get the shell session number using the .Net method (WIN32 APIs are blocked on Windows 7)
                int nSessionID = 0;
                // SessionId is read on a thread-pool thread, and this thread blocks until the
                // worker signals the event. The wait has no timeout, so the caller hangs if the
                // work item never runs.
                EventWaitHandle oWaitHandle = new ManualResetEvent(false);
                ThreadPool.QueueUserWorkItem(obj =>
                {
                    nSessionID = Process.GetCurrentProcess().SessionId;
                    oWaitHandle.Set();
                });
                oWaitHandle.WaitOne();

                // Add session ID to stationID string
                if (nSessionID > 0)
                {
                    String strSessionText = ACLog.Properties.Resources.Session;
                    strStationID = String.Format("{0}:{1} {2}", strStationID, strSessionText, nSessionID.ToString());
                }

                // Add InstanceID to stationID string
                int nInstanceID = InstanceID;
                if (nInstanceID > 0)
                {
                    string strInstanceIdText = ACLog.Properties.Resources.InstanceId;
                    strStationID = String.Format("{0}:{1} {2}", strStationID, strInstanceIdText, nInstanceID.ToString());
                }

                // If the stationID is greater than 32 characters (the max length allowed by the DB), then only use the raw station name
                if (strStationID.Length > 32)
                {
                    strStationID = StationIDRaw;
                }
                
                return strStationID;
            }
        }

        /// <summary>
        /// Raw Client Station Name within Ascent System (Contains NO Session and InstanceID)
        /// </summary>
        public static string StationIDRaw
        {
            get
            {
                // validate function behavior
                if (sm_strStationIDRaw.Length == 0)
                {
                    lock (sm_oLock)
                    { 
                        sm_strStationIDRaw = GetRegistrySetting(cm_strStationID);
                    }
                }

                // return result
                return sm_strStationIDRaw;
            }
        }

        /// <summary>
        /// Instance ID of an Ascent System client that is running
        /// </summary>
        public static int InstanceID
        {
            get
            {
                // This getter locks on the type object, while the other cached values lock on
                // sm_oLock.
                lock (typeof(AscentInfo))
                {
                    return sm_nInstanceID;
                }
            }

            set
            {
                lock (typeof(AscentInfo))
                {
                    sm_nInstanceID = value;
                }
            }
        }

        /// <summary>
        /// Whether logs write times with milliseconds: the registry setting MillisecondsLogging is 1.
        /// </summary>
        public static bool MillisecondsLogging
        {
            get
            {
                return GetRegistrySetting(cm_strMillisecondsLogging) == "1";
            }
        }

        /// <summary>
        /// Determines if the current system is a standalone installation.
        /// </summary>
        public static bool IsStandalone()
        {
            // validate function behavior
            if (string.IsNullOrEmpty(sm_strInstallType))
            {
                lock (sm_oLock)
                {
                    sm_strInstallType = GetRegistrySetting(cm_strInstallType, false);
                }
            }
            // The comparison is case-insensitive. A missing InstallType value reads as an empty
            // string, which is treated as not standalone.
            return (sm_strInstallType.ToLowerInvariant().CompareTo("standalone") == 0);
        }

        /// <summary>
        /// Product version number as known externally, e.g. 6.0.8.1234
        /// </summary>
        public static string ProductVersion
        {
            get
            {
                // Every version property reads absdb.dll under ExePath again on each call; nothing
                // is cached. If ExePath is empty, the path is relative to the current directory.
                return GetAbsdbFileVersionInfo().ProductVersion;
            }
        }

        /// <summary>
        /// File version number as known externally, e.g. 6.0.8.1234
        /// </summary>
        public static string FileVersion
        {
            get
            {
                return GetAbsdbFileVersionInfo().FileVersion;
            }
        }

        // Provides a parsable way to get the numeric version pieces
        public static int ProductVersionMajor
        {
            get
            {
                return GetAbsdbFileVersionInfo().ProductMajorPart;
            }
        }
        public static int ProductVersionMinor
        {
            get
            {
                return GetAbsdbFileVersionInfo().ProductMinorPart;
            }
        }
        public static int FileVersionMajor
        {
            get
            {
                return GetAbsdbFileVersionInfo().FileMajorPart;
            }
        }
        public static int FileVersionMinor
        {
            get
            {
                return GetAbsdbFileVersionInfo().FileMinorPart;
            }
        }

        // Externalized method for accessing file version info
        public static FileVersionInfo GetFileVersionInfo()
        {
            return GetAbsdbFileVersionInfo();
        }

        #endregion


        #region Registry Functions

        public static string GetRegistrySetting(string strSetting)
        {
            return GetRegistrySetting(strSetting, false);
        }

        public static string GetRegistrySetting(string strSetting, bool bCurrentUserKey)
        {
            string strValue = "";
            object oValue = GetRegistrySetting(strSetting, strValue, bCurrentUserKey);
            // A missing value yields the empty-string default, so this overload never returns
            // null.
            return oValue.ToString();
        }

        public static object GetRegistrySetting(string strSetting, object oDefaultValue, bool bCurrentUserKey)
        {
            String strSubKey = null;
            // A null subkey makes OpenAscentSubKey format the path with an empty part, so the
            // value is read from the product root key itself.
            return GetSubKeyValue(strSubKey, strSetting, oDefaultValue, bCurrentUserKey);
        }

        public static void SetRegistrySetting(string strSetting, object oValue, bool bCurrentUserKey)
        {
            String strSubKey = null;
            SetSubKeyValue(strSubKey, strSetting, oValue, bCurrentUserKey);
        }

        public static object GetSubKeyValue(string strSubKey, string strValueName)
        {
            bool bCurrentUserKey = false;
            return GetSubKeyValue(strSubKey, strValueName, bCurrentUserKey);
        }

        public static object GetSubKeyValue(string strSubKey, string strValueName, bool bCurrentUserKey)
        {
            Object oDefaultValue = null;
            return GetSubKeyValue(strSubKey, strValueName, oDefaultValue, bCurrentUserKey);
        }

        public static object GetSubKeyValue(string strSubKey, string strValueName, object oDefaultValue, bool bCurrentUserKey)
        {
            RegistryKey objSubKey = null;
            object oValue = oDefaultValue;
            try
            {
                bool bWriteable = false;
                objSubKey = OpenAscentSubKey(strSubKey, bCurrentUserKey, bWriteable);
                if (objSubKey != null)
                {
                    // If the key cannot be opened, the default is returned without an exception.
                    // An exception from opening or reading the key still propagates to the caller
                    // after the key is closed.
                    oValue = objSubKey.GetValue(strValueName, oDefaultValue);
                }
            }
            finally
            {
                if ( objSubKey != null )
                {
                    objSubKey.Close();
                    objSubKey = null;
                }
            }
            return oValue;
        }

        public static void SetSubKeyValue(string strSubKey, string strValueName, object oValue)
        {
            bool bCurrentUserKey = false;
            SetSubKeyValue(strSubKey, strValueName, oValue, bCurrentUserKey);
        }

        public static void SetSubKeyValue(string strSubKey, string strValueName, object oValue, bool bCurrentUserKey)
        {
            RegistryKey objSubKey = null;
            try
            {
                bool bWriteable = true;
                objSubKey = OpenAscentSubKey(strSubKey, bCurrentUserKey, bWriteable);
                // When the key cannot be opened for writing, it is created first. A failure to
                // create it leaves the key null and throws here.
                objSubKey.SetValue(strValueName, oValue);
            }
            finally
            {
                if ( objSubKey != null )
                {
                    objSubKey.Close();
                    objSubKey = null;
                }
            }

            // If subkey is null, then clear cache for known paths.
            if (strSubKey == null)
            {
                string strValueNameLower = strValueName.ToLower();
                if (strValueNameLower.Equals(cm_strServerPath.ToLower()))
                {
                    sm_strServerPath = oValue.ToString();
                }
                else if (strValueNameLower.Equals(cm_strStationID.ToLower()))
                {
                    sm_strStationIDRaw = oValue.ToString();
                }
                else if (strValueNameLower.Equals(cm_strLocalPath.ToLower()))
                {
                    sm_strLocalPath = oValue.ToString();
                }
                else if (strValueNameLower.Equals(cm_strExePath.ToLower()))
                {
                    sm_strExePath = oValue.ToString();
                }
            }
        }

        public static string AscentHKLM
        {
            get
            {
                return cm_strACHKLM;
            }
        }

        public static string AscentHKCU
        {
            get
            {
                return cm_strACHKCU;
            }
        }

        #endregion

        #region .Net WinForm Language Support

        /// <summary>
        /// Gets the name of the culture info.
        /// </summary>
        /// <returns>The name of the Culture Info.</returns>
        public static string GetCultureInfoName()
        {
            // The first language resolved is cached for the life of the process. Changing CIName
            // afterwards has no effect until the process restarts.
            if (!string.IsNullOrEmpty(sm_strLanguage))
            {
                return sm_strLanguage;
            }
            lock (sm_oAlterLock)
            {
                String strLanguage = null;
                bool bCurrentUserKey = true;
                // The lookup order is the per-user CIName, then the all-machine CIName, then the
                // all-machine PreviousLanguage. A non-string registry value would fail the cast
                // here.
                strLanguage = (string)GetRegistrySetting(cm_strlanguageKey, string.Empty, bCurrentUserKey);

                if (string.IsNullOrEmpty(strLanguage))
                {
                    strLanguage = (string)GetRegistrySetting(cm_strlanguageKey, string.Empty, !bCurrentUserKey);
                }

                // Seek PreviousLanguage code for automatic upgrade.
                if (string.IsNullOrEmpty(strLanguage))
                {
                    strLanguage = (string)GetRegistrySetting(cm_strPreviousLanguageKey, string.Empty, !bCurrentUserKey);
                    if (!string.IsNullOrEmpty(strLanguage))
                    {
                        // A PreviousLanguage value such as "de" is mapped to the first cached
                        // language pack id starting with "de-". With no such pack the value
                        // passes through unchanged.
                        RefreshLanguagesCache();
                        strLanguage = SelectBestLanguageFromPreviousLanguage(strLanguage);
                    }
                }

                if (!string.IsNullOrEmpty(strLanguage))
                {
                    // English is accepted without checking for a satellite folder or language
                    // file.
                    if ("en".Equals(strLanguage, StringComparison.OrdinalIgnoreCase) 
                        || "en-US".Equals(strLanguage, StringComparison.OrdinalIgnoreCase))
                    {
                        sm_strLanguage = "en-US";
                        return sm_strLanguage;
                    }
                }

                RefreshLanguagesCache();

                // A chosen language is used only if both a satellite folder and a Languages xml
                // declaring that id exist. Otherwise the code falls back to the operating system
                // language.
                if (!string.IsNullOrEmpty(strLanguage) && !cm_strDefaultOs.Equals(strLanguage, StringComparison.OrdinalIgnoreCase))
                {
                    // Note: ei_English.xml is used for en-US only (tentatively.)
                    if (IsSatelliteFolderExist(strLanguage.Trim())
                        && !string.IsNullOrEmpty(GetLanguageFlagFileName(strLanguage)))
                    {
                        sm_strLanguage = strLanguage.Trim();
                        return sm_strLanguage;
                    }
                    else
                    {
                        // Selected Language does not exist.
                        strLanguage = "";
                    }
                }

                if (string.IsNullOrEmpty(strLanguage) || cm_strDefaultOs.Equals(strLanguage, StringComparison.OrdinalIgnoreCase))
                {
                    RefreshOsLanguageCache();
                    strLanguage = sm_strOsLanguage;
                }

                // The last resort is "en-US", which the language cache always marks as present.
                if (!IsSatelliteFolderExist(strLanguage) || string.IsNullOrEmpty(GetLanguageFlagFileName(strLanguage)))
                {
                    strLanguage = "en-US";
                }
                sm_strLanguage = strLanguage.Trim();
                // This returns the untrimmed string, while the cache holds the trimmed one.
                return strLanguage;
            }
        }

        /// <summary>
        /// Sets the thread UI language.
        /// </summary>
        /// <param name="oThread">The o thread.</param>
        public static void SetThreadUILanguage(Thread oThread)
        {
            // When EnableThreadUILanguage is off, the thread's UI culture is left untouched.
            if (!EnableThreadUILanguage)
            {
                return;
            }

            string strCurrUICulture = oThread.CurrentUICulture.Name;
            string strNewLanguage = GetCultureInfoName();
            try
            {
                if (!(string.IsNullOrEmpty(strNewLanguage)) && (!(strCurrUICulture.Equals(strNewLanguage))))
                {
                    CultureInfo oCultureInfo = new CultureInfo(strNewLanguage, true);
                    oThread.CurrentUICulture = oCultureInfo;
                }

            }
            catch (ArgumentException)
            {
            }
        }




        /// <summary>
        /// Gets the available languages.
        /// </summary>
        /// <returns></returns>
        public static List<string> GetAvailableLanguages()
        {
            List<string> oAvailableList = new List<string>();

            string strCultureInfoName = GetCultureInfoName();
            CultureInfo oCultureInfo = new CultureInfo(strCultureInfoName);

            // default os
            ResourceManager oResMgr = ACLog.Properties.Resources.ResourceManager;
            string strLanguageDisplayName = string.Empty;

            strLanguageDisplayName = oResMgr.GetString("IDS_LANG_WINDOWS_DISPLAY", oCultureInfo);

            // The "Windows display language" entry is wrapped in angle brackets, and those
            // brackets are escaped, because the text goes inside an XML fragment. For example,
            // "Windows" becomes "&lt;Windows&gt;".
            if (string.IsNullOrEmpty(strLanguageDisplayName) || "".Equals(strLanguageDisplayName.Trim()))
            {
                strLanguageDisplayName = "&lt;Windows display language&gt;";
            }
            else
            {
                if (!strLanguageDisplayName.StartsWith("<")) // XML Encoding
                {
                    strLanguageDisplayName = "<" + strLanguageDisplayName;
                }

                if (!strLanguageDisplayName.EndsWith(">")) // XML Encoding
                {
                    strLanguageDisplayName = strLanguageDisplayName + ">";
                }
                strLanguageDisplayName = strLanguageDisplayName.Replace("<", "&lt;");
                strLanguageDisplayName = strLanguageDisplayName.Replace(">", "&gt;");
            }
                oAvailableList.Add(string.Format(cm_strXmlFragment
                , cm_strDefaultOs, strLanguageDisplayName));

            // The entries after the first are sorted by display name using the current UI culture,
            // ignoring case. The default-OS entry always stays first.
            StringComparer comparer = StringComparer.Create(oCultureInfo, true);
            SortedDictionary<string, string> oAvailableSortedListExceptDefaultOs = new SortedDictionary<string, string>(comparer);

            // English Port
            oAvailableSortedListExceptDefaultOs.Add("English", string.Format(cm_strXmlFragment, "en-US", "English"));

            RefreshLanguagesCache();

            // Other Languages
            foreach (KeyValuePair<string, string> kvp in sm_oLanguageCache.Values)
            {
                // Language packs with a duplicate display name are skipped, so only the first file
                // read for that name is listed. The indexer throws if a pack id is missing from
                // the folder cache, but RefreshLanguagesCache adds every cached id.
                if (!oAvailableSortedListExceptDefaultOs.ContainsKey(kvp.Value))
                {
                    if (sm_SatelliteFolderExistCache[kvp.Key])
                    {
                        oAvailableSortedListExceptDefaultOs.Add(kvp.Value, string.Format(cm_strXmlFragment, kvp.Key, kvp.Value));
                    }
                }
            }

            oAvailableList.AddRange(oAvailableSortedListExceptDefaultOs.Values);

            return oAvailableList;
        }

        /// <summary>
        /// Gets or sets a value indicating whether to enable thread UI language.
        /// </summary>
        /// <value>
        /// <c>true</c> if [enable thread UI language]; otherwise, <c>false</c>.
        /// </value>
        public static bool EnableThreadUILanguage
        {
            get
            {
                return sm_bEnableThreadUILanguage;
            }

            set
            {
                sm_bEnableThreadUILanguage = value;
            }
        }

        /// <summary>
        /// Find Language Pack path by whole culture info. ACApp can load instance from the folder.
        /// </summary>
        /// <param name="strLanguageId">The string language id.</param>
        /// <returns></returns>
        public static string FindLanguagePackPath(string strLanguageId)
        {
            return FindLanguagePackPath(new CultureInfo(strLanguageId, true)); ;
        }

        /// <summary>
        /// Find Language Pack path by whole culture info. ACApp can load instance from the folder.
        /// </summary>
        /// <param name="oCultureInfo">The o culture info.</param>
        /// <returns></returns>
        public static string FindLanguagePackPath(CultureInfo oCultureInfo)
        {
            // Round-tripping through the LCID normalizes the culture before the folder search.
            // English cultures and the invariant culture return an empty string, meaning no
            // language pack.
            CultureInfo oLangId = new CultureInfo(oCultureInfo.LCID);
            if ("".Equals(oLangId.Name) || oLangId.Name.StartsWith("en"))
            {
                return "";
            }
            // The search walks up the parent chain, for example "de-AT", then "de", and stops at
            // the invariant culture. It returns the first folder name under ExePath that exists.
            do
            {
                string strExePathLang = string.Format("{0}\\{1}",ExePath, oLangId.Name);
                if (Directory.Exists(strExePathLang))
                {
                    return oLangId.Name;
                }
                oLangId = oLangId.Parent;
            }
            while (!string.IsNullOrEmpty(oLangId.Name));
            return "";
        }
        #endregion

        #region Service Pack Functions

        public static int ServicePack
        {
            get
            {
                string strProductVersion = GetAbsdbFileVersionInfo().ProductVersion;
                KfxVersion nAbsdbVersion = new KfxVersion(strProductVersion);
                // The service pack is parsed from the product version of absdb.dll. A short
                // four-part version such as 6.0.8.1234 has fewer than six parts, so this always
                // gives 0.
                return nAbsdbVersion.ServicePack;
            }
        }

        #endregion


        #region IAscentInfo Implementation

        /// <summary>
        /// Server Path of Ascent
        /// </summary>
        string IAscentInfo.ServerPath
        {
            get
            {
                return ServerPath;
            }
        }

        /// <summary>
        /// Local Path of Ascent
        /// </summary>
        string IAscentInfo.LocalPath
        {
            get
            {
                return LocalPath;
            }
        }

        /// <summary>
        /// Ascent Client Station Name
        /// </summary>
        string IAscentInfo.StationID
        {
            get
            {
                return StationID;
            }
        }


        /// <summary>
        /// Raw Client Station Name within Ascent System
        /// </summary>
        string IAscentInfo.StationIDRaw
        {
            get
            {
                return StationIDRaw;
            }
        }
        
        
        /// <summary>
        /// Executable Path of Ascent
        /// </summary>
        string IAscentInfo.ExePath
        {
            get
            {
                return ExePath;
            }
        }

        /// <summary>
        /// Determines if the current system is a standalone installation.
        /// </summary>
        bool IAscentInfo.IsStandalone()
        {
            return IsStandalone();
        }

        int IAscentInfo.InstanceID
        {
            get
            {
                return InstanceID;
            }

            set
            {
                InstanceID = value;
            }
        }

        string IAscentInfo.ProductVersion
        {
            get
            {
                return ProductVersion;
            }
        }

        string IAscentInfo.FileVersion
        {
            get
            {
                return FileVersion;
            }
        }

        int IAscentInfo.ProductVersionMajor
        {
            get
            {
                return ProductVersionMajor;
            }
        }

        int IAscentInfo.ProductVersionMinor
        {
            get
            {
                return ProductVersionMinor;
            }
        }
        int IAscentInfo.FileVersionMajor
        {
            get
            {
                return FileVersionMajor;
            }
        }
        int IAscentInfo.FileVersionMinor
        {
            get
            {
                return FileVersionMinor;
            }
        }


        string IAscentInfo.AscentHKLM
        {
            get
            {
                return AscentHKLM;
            }
        }

        string IAscentInfo.AscentHKCU
        {
            get
            {
                return AscentHKCU;
            }
        }

        // These include the default binding not seen in the IDL
        object IAscentInfo.GetRegistrySetting(string strSetting, object oDefaultValue, bool bCurrentUserKey)
        {
            return GetRegistrySetting(strSetting, oDefaultValue, bCurrentUserKey);
        }

        void IAscentInfo.SetRegistrySetting(string strSetting, object oValue, bool bCurrentUserKey)
        {
            SetRegistrySetting(strSetting, oValue, bCurrentUserKey);
        }

        object IAscentInfo.GetSubKeyValue(string strSubKey, string strValueName, object oDefaultValue, bool bCurrentUserKey)
        {
            return GetSubKeyValue(strSubKey, strValueName, oDefaultValue, bCurrentUserKey);
        }

        void IAscentInfo.SetSubKeyValue(string strSubKey, string strValueName, object oValue, bool bCurrentUserKey)
        {
            SetSubKeyValue(strSubKey, strValueName, oValue, bCurrentUserKey);
        }

        /// <summary>
        /// Exposed function for STRING registry setting access.
        ///     Default value required since cannot bind to optional parameter default.
        ///     PowerShell does not appear to support binding to the default version
        /// </summary>
        /// <param name="strSetting">The string setting.</param>
        /// <param name="strDefaultValue">The string default value.</param>
        /// <param name="bCurrentUserKey">if set to true .</param>
        /// <returns></returns>
        string IAscentInfo.GetRegistrySettingString(string strSetting, string strDefaultValue, bool bCurrentUserKey)
        {
            // With a null default and a missing value, ToString on null throws a
            // NullReferenceException.
            object oValue = GetRegistrySetting(strSetting, (strDefaultValue), bCurrentUserKey);
            return oValue.ToString();
        }

        void IAscentInfo.SetRegistrySettingString(string strSetting, string strValue, bool bCurrentUserKey)
        {
            SetRegistrySetting(strSetting, strValue, bCurrentUserKey);
        }

        /// <summary>
        /// Exposed function for STRING subkey value access.
        /// </summary>
        /// <param name="strSubKey">The string sub key.</param>
        /// <param name="strValueName">Name of the string value.</param>
        /// <param name="strDefaultValue">The string default value.</param>
        /// <param name="bCurrentUserKey">if set to true .</param>
        /// <returns></returns>
        string IAscentInfo.GetSubKeyValueString(string strSubKey, string strValueName, string strDefaultValue, bool bCurrentUserKey)
        {
            object oValue = GetSubKeyValue(strSubKey, strValueName, (strDefaultValue), bCurrentUserKey);
            return oValue.ToString();
        }

        /// <summary>
        /// Exposed function for STRING subkey value access.
        /// </summary>
        /// <param name="strSubKey">The string sub key.</param>
        /// <param name="strValueName">Name of the string value.</param>
        /// <param name="strValue">The string value.</param>
        /// <param name="bCurrentUserKey">if set to true .</param>
        void IAscentInfo.SetSubKeyValueString(string strSubKey, string strValueName, string strValue, bool bCurrentUserKey)
        {
            SetSubKeyValue(strSubKey, strValueName, strValue, bCurrentUserKey);
        }

        string IAscentInfo.CultureInfoName
        {
            get
            {
                return GetCultureInfoName();
            }
        }

        string[] IAscentInfo.AvailableLanguages()
        {
            List<string> listLanguages = GetAvailableLanguages();

            //  Use the C# List -> Array conversion so the sorted list is preserverd.
            string[] arrList = listLanguages.ToArray();
            return arrList;
        }

        bool IAscentInfo.EnableThreadUILanguage
        {
            get
            {
                return EnableThreadUILanguage;
            }
            set
            {
                EnableThreadUILanguage = value;
            }
        }

        int IAscentInfo.ServicePack
        {
            get
            {
                return ServicePack;
            }
        }
        #endregion



        #region Private Functions

        /// <summary>
        /// Gets the ABSDB file version info.
        /// </summary>
        /// <returns>The file version info.</returns>
        private static FileVersionInfo GetAbsdbFileVersionInfo()
        {
            return FileVersionInfo.GetVersionInfo(Path.Combine(ExePath, "absdb.dll"));
        }

        /// <summary>
        /// Opens Ascent subby.
        /// </summary>
        /// <param name="strSubKey">The string sub key.</param>
        /// <param name="bWriteable">if set to <c>true</c> [b writeable].</param>
        /// <returns>The RegistryKey object</returns>
        private static RegistryKey OpenAscentSubKey(string strSubKey, bool bCurrentUserKey, bool bWriteable)
        {
            // Leading and trailing backslashes and spaces are trimmed so the path joins cleanly
            // with the root key. For example, "\Sub\ " becomes "Sub".
            if (strSubKey != null && strSubKey.Length > 0)
            {
                char[] arrChars = { '\\', ' ' };
                strSubKey = strSubKey.Trim(arrChars);
            }

            RegistryKey objSubKey = null;

            // open the registry key (no trailing backslash for the root itself: Mono's registry
            // would keep "key\" apart from "key")
            if (bCurrentUserKey)
            {
                String strFullPath = String.Format(@"{0}\{1}", cm_strACHKCU, strSubKey).TrimEnd('\\');
                objSubKey = Registry.CurrentUser.OpenSubKey(strFullPath, bWriteable);

                // Only write access creates a missing key. Reads return null for a missing key.
                if (bWriteable && objSubKey == null)
                {
                    objSubKey = Registry.CurrentUser.CreateSubKey(strFullPath);
                }
            }
            else
            {
                String strFullPath = String.Format(@"{0}\{1}", cm_strACHKLM, strSubKey).TrimEnd('\\');
                // Opening HKLM for writing or creating the key there needs administrative rights,
                // so the call can throw for ordinary users.
                objSubKey = Registry.LocalMachine.OpenSubKey(strFullPath, bWriteable);

                if (bWriteable && objSubKey == null)
                {
                    objSubKey = Registry.LocalMachine.CreateSubKey(strFullPath);
                }
            }

            return objSubKey;
        }

        /// <summary>
        /// retrieve the short path given a long one
        /// </summary>
        /// <param name="strPath">The path</param>
        /// <returns>The short path on success or empty string on failure</returns>
        private static string GetShortPath(string strPath)
        {
            // If the API fails, the buffer stays empty and an empty string is returned. The
            // callers rely on that empty result to detect failure. A short path longer than 1024
            // characters is not returned.
            StringBuilder sbShortPath = new StringBuilder(1024);
            GetShortPathName(strPath, sbShortPath, sbShortPath.Capacity);
            return sbShortPath.ToString();
        }

        /// <summary>
        /// Proxy GetUserDefaultLCID for Win2000
        /// </summary>
        /// <returns></returns>
        private static int GetUserDefaultLCID()
        {
            return CultureInfo.CurrentCulture.LCID;
        }

        /// <summary>
        /// Proxy GetUserDefaultUILanguage for WinXP/2000Server
        /// </summary>
        /// <returns></returns>
        private static short GetUserDefaultUILanguage()
        {
            return (short)CultureInfo.CurrentUICulture.LCID;
        }

        /// <summary>
        /// Determines whether the satellite folder exist.
        /// </summary>
        /// <param name="strLanguage">The string language.</param>
        /// <returns>
        /// true or false
        /// </returns>
        private static bool IsSatelliteFolderExist(string strLanguage)
        {
            try
            {
                return IsSatelliteFolderExist(new CultureInfo(strLanguage));
            }
            catch (CultureNotFoundException)
            {
                return false;
            }
        }

        /// <summary>
        /// Determines whether the satellite folder exist.
        /// </summary>
        /// <param name="oLanguage">The o language.</param>
        /// <returns>
        ///   <c>true</c> if [is satellite folder exist] [the specified o language]; otherwise, <c>false</c>.
        /// </returns>
        private static bool IsSatelliteFolderExist(CultureInfo oLanguage)
        {
            CultureInfo oLangId = new CultureInfo(oLanguage.LCID);

            // The cache short-circuits the folder walk. Results found by this method are not
            // stored here; only RefreshLanguagesCache fills the cache.
            if (sm_SatelliteFolderExistCache.ContainsKey(oLangId.Name))
            {
                return sm_SatelliteFolderExistCache[oLangId.Name];
            }

            do
            {
                string strExePathLang = string.Format( @"{0}\{1}", ExePath, oLangId.Name);
                if (Directory.Exists(strExePathLang))
                {
                    return true;
                }
                oLangId = oLangId.Parent;
            }
            while (!string.IsNullOrEmpty(oLangId.Name));

            return false;
        }

        /// <summary>
        /// Refreshes the languages cache.
        /// </summary>
        private static void RefreshLanguagesCache()
        {
            // This uses double-checked initialization, so the language xml files are read only
            // once per process. Packs installed later are not seen until the process restarts.
            if (sm_bLanguageInitialized)
            {
                return;
            }

            lock (sm_oLock)
            {
                if (!sm_bLanguageInitialized)
                {
                    // English is always treated as available, even with no Languages folder.
                    sm_SatelliteFolderExistCache.Add("en", true);
                    sm_SatelliteFolderExistCache.Add("en-US", true);

                    string strLangDirectory = string.Format( @"{0}\Languages", ExePath);
                    if (Directory.Exists(strLangDirectory))
                    {
                        string[] files = Directory.GetFiles(strLangDirectory, "*.xml");
                        XmlNamespaceManager nsmgr = null;
                        foreach (string oLanguageFile in files)
                        {
                            try
                            {
                                if (sm_oLanguageCache.ContainsKey(oLanguageFile))
                                {
                                    continue;
                                }
                                XmlDocument xmlDocument = new XmlDocument();
                                xmlDocument.Load(oLanguageFile);
                                XmlElement root = xmlDocument.DocumentElement;
                                if (root == null)
                                {
                                    continue;
                                }

                                // XML Format
                                nsmgr = new XmlNamespaceManager(xmlDocument.NameTable);
                                nsmgr.AddNamespace("xs", root.NamespaceURI);

                                //      <Language id="en-US">English</Language>
                                XmlNode xmlNodeLang = root.SelectSingleNode("/xs:Language",nsmgr);
                                if (xmlNodeLang != null)
                                {
                                    String strDisplayName = xmlNodeLang.InnerText;
                                    XmlNode xmlAttrId = xmlNodeLang.Attributes.GetNamedItem("id");
                                    if (xmlAttrId != null && xmlAttrId.Value != null)
                                    {
                                        String strFolderName = xmlAttrId.Value.Trim();
                                        if (!sm_oLanguageCache.ContainsKey(oLanguageFile))
                                        {
                                            // Each entry is keyed by the xml file path and maps
                                            // the pack id, such as "de-DE", to its display name.
                                            sm_oLanguageCache.Add(oLanguageFile, new KeyValuePair<string, string>(strFolderName, strDisplayName));
                                        }
                                       
                                        if (!sm_SatelliteFolderExistCache.ContainsKey(strFolderName))
                                        {
                                            sm_SatelliteFolderExistCache.Add(strFolderName, IsSatelliteFolderExist(strFolderName));
                                        }
                                    }
                                }

                            }
                            catch (Exception)
                            {
                            }
                        }


                    }
                    sm_bLanguageInitialized = true;
                }
            }
        }

        /// <summary>
        /// Refreshes os language cache.
        /// </summary>
        private static void RefreshOsLanguageCache()
        {
            if (!(string.IsNullOrEmpty(sm_strOsLanguage)))
            {
                return;
            }

            CultureInfo oLanguage = null;
            try
            {
                Int32 nLangId = 0;
                Version oOsVersion = Environment.OSVersion.Version;
                // Version 5.0 and earlier use the user's locale LCID, and later versions use the
                // UI language. An LCID that CultureInfo rejects falls back to the current culture.
                if (oOsVersion.Major <= 5 && oOsVersion.Minor < 1) 
                {
                    nLangId = GetUserDefaultLCID();
                } 
                else if (oOsVersion.Major == 5 && oOsVersion.Minor >= 1) 
                {
                    nLangId = GetUserDefaultUILanguage();
            }       
                else if (oOsVersion.Major >= 6) 
                {
                   nLangId = GetUserDefaultUILanguage();
               }
                oLanguage = new CultureInfo(nLangId);
            }
            catch (Exception)
            {
                // retrieve culture from the current thread for preview build
                oLanguage = CultureInfo.CurrentCulture;
            }

            // English, or an OS language with no satellite folder, resolves to "en-US".
            if (oLanguage.Name.StartsWith("en", StringComparison.OrdinalIgnoreCase) || !IsSatelliteFolderExist(oLanguage))
            {
                sm_strOsLanguage = "en-US";
                return;
            }

            sm_strOsLanguage = SelectBestLanguage(oLanguage);
        }

        /// <summary>
        /// Gets the language flag file name.
        /// </summary>
        /// <param name="strLanguage">The string language.</param>
        /// <returns></returns>
        private static string GetLanguageFlagFileName(string strLanguage)
        {
            string strFileName = string.Empty;
            // This returns the path of the first language file whose id matches, ignoring case, or
            // an empty string if none matches.
            foreach (string filename in sm_oLanguageCache.Keys)
            {
                KeyValuePair<string, string> item = sm_oLanguageCache[filename];
                if (string.Compare(item.Key, strLanguage, true) == 0)
                {
                    strFileName = filename;
                    break;
                }
            }
            return strFileName;
        }



        /// <summary>
        /// Selects the best language.
        /// </summary>
        /// <param name="strLanguage">The string language.</param>
        /// <returns></returns>
        private static string SelectBestLanguageFromPreviousLanguage(string strLanguage)
        {
            List<string> selectedList = new List<string>();
            foreach (KeyValuePair<string, string> kvp in sm_oLanguageCache.Values)
            {
                if (string.Compare(kvp.Key, strLanguage, true) == 0
                    || kvp.Key.StartsWith(string.Format("{0}-", strLanguage)))
                {
                    selectedList.Add(kvp.Key);
                }
            }
            if (selectedList.Count <= 0)
            {
                return strLanguage;
            }

            return selectedList[0];
        }

        /// <summary>
        /// Selects the best language.
        /// </summary>
        /// <param name="oOsCulture">The o os culture.</param>
        /// <returns></returns>
        private static string SelectBestLanguage(CultureInfo oOsCulture)
        {
            if (string.IsNullOrEmpty(oOsCulture.Name)
                || "en".Equals(oOsCulture.Name, StringComparison.OrdinalIgnoreCase))
            {
                return "en-US";
            }

            foreach (KeyValuePair<string, string> kvp in sm_oLanguageCache.Values)
            {
                string strLanguage = kvp.Key;

                // The culture name, or just its two-letter prefix, is matched against the pack
                // ids. For example, OS "pt-BR" matches a pack "pt-PT" through "pt" if no "pt-BR"
                // pack exists. The first match in dictionary order wins.
                if (strLanguage.StartsWith(oOsCulture.Name) || strLanguage.StartsWith(oOsCulture.TwoLetterISOLanguageName))
                {
                    return strLanguage;
                }
            }

            // Recursion climbs the parent cultures and ends at the invariant culture, which has an
            // empty name and returns "en-US".
            return SelectBestLanguage(oOsCulture.Parent);
        }

        #endregion


        #region Private Attributes

        private static readonly string cm_strACHKCU = @"Software\Galtarix Image Products\Ascent Capture";
        private static readonly string cm_strACHKLM = @"Software\Galtarix Image Products\Ascent Capture\3.0";
        private static readonly string cm_strServerPath = "ServerPath";
        private static readonly string cm_strLocalPath = "LocalPath";
        private static readonly string cm_strStationID = "StationID";
        private static readonly string cm_strExePath = "ExePath";
        private static readonly string cm_strInstallType = "InstallType";
        private static readonly string cm_strMillisecondsLogging = "MillisecondsLogging";
        private static readonly string cm_strlanguageKey = "CIName";
        private static readonly string cm_strPreviousLanguageKey = "PreviousLanguage";

        /// <summary>
        /// This is a format template: {0} is the language id and {1} is the display name, which
        /// must already be XML-escaped.
        /// </summary>
        private const string cm_strXmlFragment = "<?xml version=\"1.0\" encoding=\"utf-16\"?>\r\n" +
                               "<Language id=\"{0}\">{1}</Language>";
        private static readonly string cm_strDefaultOs = "defaultos";

        private static int sm_nInstanceID = 0;
        private static string sm_strServerPath = "";
        private static string sm_strLocalPath = "";
        private static string sm_strExePath = "";
        private static string sm_strStationIDRaw = "";
        private static string sm_strInstallType = "";
        private static bool sm_bEnableThreadUILanguage = true;
        private static object sm_oLock = new object();
        private static object sm_oAlterLock = new object();

        private static bool sm_bLanguageInitialized = false;
        private static IDictionary<string, KeyValuePair<string, string>> sm_oLanguageCache = new Dictionary<string, KeyValuePair<string, string>>();
        private static IDictionary<string, bool> sm_SatelliteFolderExistCache = new Dictionary<string, bool>();
        private static string sm_strOsLanguage = "";
        private static string sm_strLanguage = "";


        #endregion
    }
}
