using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Exception thrown when login to server fails. It indicates
    /// a situation where a user name and password combination does not exist,
    /// or when the password is invalid.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class InvalidLoginException : LoginServerException
        {
        /// <summary>
        /// Constructor that creates a InvalidLoginException with 
        /// error code 'LoginServerExceptionErrorsENUM.InvalidLogin'.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        public InvalidLoginException(object oSource)
            : base(oSource, LoginServerExceptionErrorsENUM.InvalidLogin)
            { }
        }
    }
