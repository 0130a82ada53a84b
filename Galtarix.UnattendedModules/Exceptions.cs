using System;

namespace Galtarix.UnattendedModules
{
    /// <summary>The module cannot start; the reason has already been reported.</summary>
    [Serializable]
    public class CouldNotStartException : Exception
    {
        public CouldNotStartException() : base(Strings.GetString("CouldNotStart")) { }
        public CouldNotStartException(string message) : base(message) { }
    }

    /// <summary>The user cancelled the login.</summary>
    [Serializable]
    public class LoginCancelledException : Exception
    {
        public LoginCancelledException() : base(Strings.GetString("LoginCancelled")) { }
    }

    /// <summary>Every service instance that may be installed already is.</summary>
    [Serializable]
    public class MaxServicesInstalledException : Exception
    {
        public MaxServicesInstalledException(int max) : base(string.Format(Strings.GetString("MaxServicesInstalled"), max)) { }
    }

    public delegate void DisplayMessageDelegate(string message, System.Windows.Forms.MessageBoxIcon icon);
}
