using System;
using System.Reflection;

namespace Galtarix.CaptureSS.Configuration
{
    /// <summary>
    /// The running application.
    /// </summary>
    public class Application
    {
        /// <summary>
        /// The program's name: its entry assembly, else the application domain's name.
        /// </summary>
        public string Name
        {
            get
            {
                Assembly oEntry = Assembly.GetEntryAssembly();
                return oEntry != null ? oEntry.GetName().Name : AppDomain.CurrentDomain.FriendlyName;
            }
        }
    }
}
