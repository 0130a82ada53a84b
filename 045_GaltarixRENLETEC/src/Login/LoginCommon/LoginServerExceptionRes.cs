using System;
using Galtarix.RENLETEC.Error;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Locale dependent class containing resources.
    /// </summary>
    [Serializable]
    internal class LoginServerExceptionRes : KfxResourceManager
        {
        /// <summary>
        /// Constructor.
        /// </summary>
        public LoginServerExceptionRes()
            : base("Galtarix.RENLETEC.Login.LoginCommon.LoginServerExceptionRes") { }
        /// <summary>
        /// Module identification string.
        /// </summary>
        internal static string cm_strModuleID = "Galtarix.RENLETEC.Login.LoginCommon";
        }
    }
