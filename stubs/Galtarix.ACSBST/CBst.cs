// Stand-in for the native security boost COM object: reports the interactive user of this machine and keeps the boost account in the registry.
using System;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Win32;

namespace Galtarix.ACSBST
{
    public class CBst
    {
        bool m_bInitialized;

        /// <summary>The callers pass their own key; the stand-in only marks the object ready.</summary>
        public void Init(string strKey)
        {
            m_bInitialized = true;
        }

        /// <summary>The user logged on to this machine.</summary>
        public string GetInteractiveUser()
        {
            if (!m_bInitialized)
                throw new InvalidOperationException("CBst.Init was not called.");
            return Environment.UserName;
        }

        public void Cleanup()
        {
            m_bInitialized = false;
        }

        bool m_bBoosted;

        /// <summary>Raises the rights of the process; rights elevation is Windows-only, so only the state is kept.</summary>
        public void Boost()
        {
            m_bBoosted = true;
        }

        public void Revert()
        {
            m_bBoosted = false;
        }

        public bool IsBoostActive()
        {
            return m_bBoosted;
        }

        // The security boost account of this machine, kept in the registry as the native library keeps it
        // (the password protected for this machine), so that every program of the suite reads it back.
        const string BoostKey = @"Software\Galtarix Image Products\Ascent Capture\3.0\Security Boost";

        static object Read(string strName, object oDefault)
        {
            using (RegistryKey oKey = Registry.LocalMachine.OpenSubKey(BoostKey))
                return oKey == null ? oDefault : oKey.GetValue(strName, oDefault);
        }

        public bool IsBoostEnabled()
        {
            return Convert.ToInt32(Read("Enabled", 0)) != 0;
        }

        /// <summary>Sets whether boost is on and the account (DOMAIN\user) and password it runs as.</summary>
        public void Update(bool bEnable, string strUserInfo, string strPassword)
        {
            byte[] aPassword = ProtectedData.Protect(Encoding.UTF8.GetBytes(strPassword ?? ""), null, DataProtectionScope.LocalMachine);
            using (RegistryKey oKey = Registry.LocalMachine.CreateSubKey(BoostKey))
            {
                oKey.SetValue("Enabled", bEnable ? 1 : 0);
                oKey.SetValue("UserInfo", strUserInfo ?? "");
                oKey.SetValue("Password", aPassword);
            }
        }

        /// <summary>The password of the boost account.</summary>
        public string GBWUP()
        {
            byte[] aPassword = Read("Password", null) as byte[];
            return aPassword == null ? "" : Encoding.UTF8.GetString(ProtectedData.Unprotect(aPassword, null, DataProtectionScope.LocalMachine));
        }

        /// <summary>The boost account, DOMAIN\user.</summary>
        public string GBWUI()
        {
            return (string)Read("UserInfo", "");
        }
    }

    public class CBstClass : CBst
    {
    }
}
