using System;
using System.Runtime.InteropServices;

namespace Galtarix.RENLETEC.Configuration
{
    /// <summary>
    /// COM face of AscentInfo: the installation's paths, station, versions, registry settings and UI language.
    /// </summary>
    [ComVisible(true)]
    [Guid("5C0E5C1B-7D4A-4B7E-9C2F-1E6A2B9D3F40")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IAscentInfo
    {
        string ServerPath { get; }
        string LocalPath { get; }
        string StationID { get; }
        string StationIDRaw { get; }
        string ExePath { get; }
        bool IsStandalone();
        int InstanceID { get; set; }
        string ProductVersion { get; }
        string FileVersion { get; }
        int ProductVersionMajor { get; }
        int ProductVersionMinor { get; }
        int FileVersionMajor { get; }
        int FileVersionMinor { get; }
        string AscentHKLM { get; }
        string AscentHKCU { get; }
        object GetRegistrySetting(string strSetting, object oDefaultValue, bool bCurrentUserKey);
        void SetRegistrySetting(string strSetting, object oValue, bool bCurrentUserKey);
        object GetSubKeyValue(string strSubKey, string strValueName, object oDefaultValue, bool bCurrentUserKey);
        void SetSubKeyValue(string strSubKey, string strValueName, object oValue, bool bCurrentUserKey);
        string GetRegistrySettingString(string strSetting, string strDefaultValue, bool bCurrentUserKey);
        void SetRegistrySettingString(string strSetting, string strValue, bool bCurrentUserKey);
        string GetSubKeyValueString(string strSubKey, string strValueName, string strDefaultValue, bool bCurrentUserKey);
        void SetSubKeyValueString(string strSubKey, string strValueName, string strValue, bool bCurrentUserKey);
        string CultureInfoName { get; }
        string[] AvailableLanguages();
        bool EnableThreadUILanguage { get; set; }
        int ServicePack { get; }
    }
}
