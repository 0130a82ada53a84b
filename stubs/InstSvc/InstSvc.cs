// Stand-in for the InstSvc tool: enables (/k "<group>\<service>") or disables (/k ... /d) a service in the Ascent Capture Service's registry list.
using System;
using System.IO;
using System.Reflection;
using Microsoft.Win32;

namespace InstSvc
{
    static class InstSvc
    {
        private const string cm_strServiceRegKey = @"Software\Galtarix Image Products\Ascent Capture Service";

        static int Main(string[] args)
        {
            string strKey = null;
            bool bDisable = false;
            for (int i = 0; i < args.Length; i++)
            {
                if (string.Compare(args[i], "/k", true) == 0 && i + 1 < args.Length)
                    strKey = args[++i];
                else if (string.Compare(args[i], "/d", true) == 0)
                    bDisable = true;
            }
            if (string.IsNullOrEmpty(strKey))
            {
                Console.Error.WriteLine("Usage: InstSvc /k \"<group>\\<service>\" [/d]");
                return 1;
            }

            try
            {
                string strRegKey = cm_strServiceRegKey + "\\" + strKey;
                string strClass = null;
                using (RegistryKey oKey = Registry.LocalMachine.OpenSubKey(strRegKey))
                {
                    if (oKey != null)
                        strClass = (string)oKey.GetValue("Class");
                }
                string strAssemblyName = null;
                if (strClass == null && !FindService(strKey, out strClass, out strAssemblyName))
                {
                    Console.Error.WriteLine("No service with the key \"{0}\" is found in {1}.", strKey, AppDomain.CurrentDomain.BaseDirectory);
                    return 1;
                }
                using (RegistryKey oKey = Registry.LocalMachine.CreateSubKey(strRegKey))
                {
                    if (strAssemblyName != null)
                    {
                        oKey.SetValue("Class", strClass);
                        oKey.SetValue("Assembly Name", strAssemblyName);
                    }
                    oKey.SetValue("Enabled", bDisable ? 0 : 1);
                }
                Console.WriteLine("{0} \"{1}\".", bDisable ? "Disabled" : "Enabled", strKey);
                return 0;
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e.Message);
                return 1;
            }
        }

        /// <summary>
        /// Looks in this folder's assemblies for the hosted service class whose Key is the given one.
        /// </summary>
        private static bool FindService(string strKey, out string strClass, out string strAssemblyName)
        {
            foreach (string strFile in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                Type[] types;
                try
                {
                    types = Assembly.LoadFrom(strFile).GetTypes();
                }
                catch (Exception)
                {
                    continue;
                }
                foreach (Type type in types)
                {
                    if (!type.IsClass || type.IsAbstract || type.GetInterface("Galtarix.ACService.IAscentCaptureService") == null)
                        continue;
                    try
                    {
                        object oService = Activator.CreateInstance(type);
                        if (string.Compare((string)type.GetProperty("Key").GetValue(oService, null), strKey, true) == 0)
                        {
                            strClass = type.FullName;
                            strAssemblyName = Path.GetFileName(strFile);
                            return true;
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            strClass = null;
            strAssemblyName = null;
            return false;
        }
    }
}
