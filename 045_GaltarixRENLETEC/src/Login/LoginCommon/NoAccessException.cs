using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Exception thrown when a client tries to login to module
    /// without appropriate access rights.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class NoAccessException : LoginServerException
        {
        /// <summary>
        /// Constructor that creates a NoAccessException with error code
        /// 'LoginServerExceptionErrorsENUM.NoAccess'.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        public NoAccessException(object oSource)
            : base(oSource, LoginServerExceptionErrorsENUM.NoAccess)
            { }
        }
    }
