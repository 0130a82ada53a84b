using System;
using Galtarix.RENLETEC.Error;

namespace Galtarix.RENLETEC.Login.LoginCommon
    {
    /// <summary>
    /// Error codes of the login server exceptions.
    /// </summary>
    public enum LoginServerExceptionErrorsENUM : int
        {
        InvalidLogin = 1,
        NoAccess = 2,
        ProfilesMustBeEnabled = 3,
        Timedout = 4
        }

    /// <summary>
    /// Base of the exceptions a login server throws; the message is the
    /// resource string of the error code.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class LoginServerException : KfxException
        {
        public LoginServerException(object oSource, LoginServerExceptionErrorsENUM eError)
            : base(LoginServerExceptionRes.cm_strModuleID, oSource, (int)eError,
            new LoginServerExceptionRes().GetString((int)eError))
            { }
        }
    }
