// Stand-in for the native security boost COM object: reports the interactive user of this machine.
using System;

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

        // The security boost account of this machine: kept for the process, as no Windows account can be used here.
        static bool sm_bBoostEnabled;
        static string sm_strUserInfo = "";
        static string sm_strPassword = "";

        public bool IsBoostEnabled()
        {
            return sm_bBoostEnabled;
        }

        /// <summary>Sets whether boost is on and the account (DOMAIN\user) and password it runs as.</summary>
        public void Update(bool bEnable, string strUserInfo, string strPassword)
        {
            sm_bBoostEnabled = bEnable;
            sm_strUserInfo = strUserInfo ?? "";
            sm_strPassword = strPassword ?? "";
        }

        /// <summary>The password of the boost account.</summary>
        public string GBWUP()
        {
            return sm_strPassword;
        }

        /// <summary>The boost account, DOMAIN\user.</summary>
        public string GBWUI()
        {
            return sm_strUserInfo;
        }
    }

    public class CBstClass : CBst
    {
    }
}
