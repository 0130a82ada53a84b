using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Exception thrown when login to server fails. It indicates
    /// a situation where the client does not answer a password
    /// challenge in time.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class TimedOutException : LoginServerException
        {
        /// <summary>
        /// Constructor that creates a TimedOutException object with
        /// error code 'LoginServerExceptionErrorsENUM.Timedout'.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        public TimedOutException(object oSource)
            : base(oSource, LoginServerExceptionErrorsENUM.Timedout)
            { }
        }
    }
