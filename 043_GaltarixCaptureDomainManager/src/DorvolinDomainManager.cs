/*
 * An AppDomainManager that checks the local-machine registry for the installed .NET Framework 4.x
 * release number whenever a new application domain is initialized. If that number is 394254 or
 * higher, it sets the domain's target framework name to version 4.6.1. The base initialization
 * then runs.
 */
using Microsoft.Win32;
using System;
using System.Security.Principal;

namespace Galtarix.Capture.DomainManager
{
    public class DorvolinDomainManager : AppDomainManager
    {
        private const string m_cstrDefaultTargetFrameworkName = ".NET Framework, Version=4.6.1";
        private const string cm_strNETRegistry = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full";
        private const int cm_nNET461ReleaseValue = 394271;
        private const int cm_nNET461ReleaseW10Value = 394254;
        
        public override AppDomain CreateDomain(string friendlyName, System.Security.Policy.Evidence securityInfo, AppDomainSetup appDomainInfo)
        {
            return base.CreateDomain(friendlyName, securityInfo, appDomainInfo);
        }

        public override void InitializeNewDomain(AppDomainSetup appDomainInfo)
        {
            // A missing key or a read failure yields 0, so in those cases the target framework
            // name is left as supplied.
            if (ReadNetReleaseValue() >= cm_nNET461ReleaseW10Value)
            {
                appDomainInfo.TargetFrameworkName = m_cstrDefaultTargetFrameworkName;                
            }            
        
            base.InitializeNewDomain(appDomainInfo);
        }

        static Int32 ReadNetReleaseValue()
        {
            Int32 nReleaseValue = 0;
            try
            {
                RegistryKey key = Registry.LocalMachine.OpenSubKey(cm_strNETRegistry);
                if (key != null)
                {
                    // If "Release" is absent, GetValue returns null and ToString throws, which the
                    // catch absorbs, returning 0; a non-numeric string makes TryParse set 0.
                    Int32.TryParse(key.GetValue("Release").ToString(), out nReleaseValue);
                }
            }
            catch
            {
            }
            return nReleaseValue;
        }
    }
}
