using System;
using System.Text.RegularExpressions;
using Galtarix.Ascent;

namespace Galtarix.UnattendedModules
{
    /// <summary>The module's session with the Capture runtime.</summary>
    public class AscentSession : IDisposable
    {
        private string m_applicationName = string.Empty;
        private int m_processID;

        public Session Session { get; private set; }

        public string ApplicationName
        {
            get => m_applicationName;
            set
            {
                m_applicationName = value;
                if (Session != null) Session.ApplicationName = value;
            }
        }

        public int ProcessID
        {
            get => m_processID;
            set
            {
                m_processID = value;
                if (Session != null) Session.ProcessID = value;
            }
        }

        /// <summary>Creates the runtime session that the login then logs in.</summary>
        public void CreateLogin()
        {
            Session = new Session { ApplicationName = m_applicationName, ProcessID = m_processID };
        }

        /// <summary>Joins the logged-in session to the server.</summary>
        public void Connect()
        {
            Session.Connect();
        }

        public void LogError(int errorCode, string message)
        {
            Session?.LogError(errorCode, message);
        }

        public void Dispose()
        {
            Session = null;
        }
    }

    /// <summary>
    /// The module's login. A login ID comes from "/u:&lt;user&gt;" (and "/p:&lt;password&gt;") on the
    /// command line; without one the user of this machine logs in.
    /// </summary>
    public class UserLogin : IDisposable
    {
        private readonly Match m_user = Regex.Match(Environment.CommandLine, @"[/-]u:(?<user>\S+)", RegexOptions.IgnoreCase);
        private readonly Match m_password = Regex.Match(Environment.CommandLine, @"[/-]p:(?<password>\S*)", RegexOptions.IgnoreCase);

        public bool HasLoginID => m_user.Success;

        /// <summary>
        /// Logs the session in for the module pid. A service without a login ID may only use the
        /// previous login, the one of the account it runs under.
        /// </summary>
        public void Login(int pid, AscentSession session, bool interactive, bool onlyPreviousLogin, bool useDialogs)
        {
            if (session.Session == null)
                session.CreateLogin();
            session.ProcessID = pid;
            string user = HasLoginID ? m_user.Groups["user"].Value : Environment.UserName;
            string password = m_password.Success ? m_password.Groups["password"].Value : string.Empty;
            session.Session.Login(user, password);
        }

        public void Dispose()
        {
        }
    }
}
