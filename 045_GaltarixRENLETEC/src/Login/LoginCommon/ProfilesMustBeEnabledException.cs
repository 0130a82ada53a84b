using System;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Exception thrown when an authenticated user's group is not
    /// allowed to login due to the fact that profiles are not enabled. This
    /// is a security concern, otherwise users could save application
    /// settings for other users.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class ProfilesMustBeEnabledException : LoginServerException
        {
        /// <summary>
        /// Constructor that creates a ProfilesMustBeEnabledException with 
        /// error code 'LoginServerExceptionErrorsENUM.ProfilesMustBeEnabled'.
        /// </summary>
        /// <param name="oSource">Object reporting exception.</param>
        public ProfilesMustBeEnabledException(object oSource)
            : base(oSource, LoginServerExceptionErrorsENUM.ProfilesMustBeEnabled)
            { }
        }
    }
