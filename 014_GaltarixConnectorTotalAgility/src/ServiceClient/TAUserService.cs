using System;
using System.Net;
using System.ServiceModel;
using System.ServiceModel.Channels;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.UserService;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    /// <summary>
    /// Wraps one user service client. Connected only reports that a client object exists, not that
    /// the channel is open or that a session is active.
    /// </summary>
    public class TAUserService : IUserService, IKTAService
    {
        private static readonly Logger Logger = Logger.GetAssemblyLogger<TAUserService>();
        private UserServiceClient _userServiceWs;

        #region IUserService Members

        public bool Connected
        {
            get { return _userServiceWs != null; }
        }

        /// <summary>
        /// Initiates process to connect to the Services.
        /// </summary>
        /// <param name="binding">Configured binding for the WS</param>
        /// <param name="remoteAddress">Network address to the WS</param>
        public void Connect(Binding binding, EndpointAddress remoteAddress)
        {
            // Creating a WCF client does not contact the service. Binding or address problems
            // surface on the first call, such as LogOn.
            _userServiceWs = new UserServiceClient(binding, remoteAddress);
            Logger.LogInfo("TAUserService.Connect()");
        }

        /// <summary>
        /// Initiates process to disconnect from the Services.
        /// </summary>
        /// <param name="sessionId">"A unique id that identifies a currently active session."</param>
        public void Disconnect(string sessionId)
        {
            if (_userServiceWs != null)
            {
                Logger.LogInfo("TAUserService.Disconnect()");
                // LogOff has to run before Close, while the channel can still carry the request.
                // If LogOff throws, Close is skipped and the error is only logged as a warning.
                try
                {
                    _userServiceWs.LogOff(sessionId);
                    _userServiceWs.Close();
                }
                catch (Exception e)
                {
                    Logger.LogWarning("An exception handling in attempt to logoff: {0}", e.Message);
                }

                // Cleared even when log off or close failed, so Connected becomes false and a
                // second Disconnect does nothing.
                _userServiceWs = null;
            }
        }

        /// <summary>
        /// Creates a new session for a domain user.
        /// </summary>
        /// <param name="userName">Name of a user in current domain</param>
        /// <param name="logOnType">Log on protocol</param>
        /// <param name="notConditional">"Notifies the logon type whether the user should be unconditionally logged
        /// in or not. If set to true, the user can login in multiple places"</param>
        /// <returns>Session of the created user.</returns>
        public Session LogOn(string userName, short logOnType, bool notConditional)
        {
            var userIdentity = new UserIdentity
            {
                    UserId = userName,
                    LogOnProtocol = logOnType,
                    UnconditionalLogOn = notConditional
            };
            // Throws NullReferenceException before Connect or after Disconnect. logOnType is
            // passed through as LogOnProtocol without any check.
            return _userServiceWs.LogOn(userIdentity);
        }

        /// <summary>
        /// Creates a new session for a user.
        /// </summary>
        /// <param name="userName">Name of a user</param>
        /// <param name="password">Special password for users created in non-domain environment</param>
        /// <param name="logOnType">Log on protocol</param>
        /// <param name="notConditional">"Notifies the logon type whether the user should be unconditionally logged
        /// in or not. If set to true, the user can login in multiple places"</param>
        /// <returns>Session of the created user.</returns>
        public Session LogOnWithPassword(string userName, string password,
                                         short logOnType, bool notConditional)
        {
            // Same as LogOn, except the password travels in the request for users outside the
            // domain.
            var userIdentity = new UserIdentityWithPassword
            {
                    UserId = userName,
                    Password = password,
                    LogOnProtocol = logOnType,
                    UnconditionalLogOn = notConditional
            };
            return _userServiceWs.LogOnWithPassword(userIdentity);
        }

        /// <summary>
        /// Sets User service credentials for Windows Authentication.
        /// </summary>
        /// <param name="credentials">.NET credentials. These credentials can be default for the process, or the user's</param>
        public void SetCredentials(NetworkCredential credentials)
        {
            // Does nothing when not connected. Set it after Connect and before LogOn, since
            // credentials cannot be changed once the channel has opened.
            if (Connected && _userServiceWs.ClientCredentials != null)
            {
                _userServiceWs.ClientCredentials.Windows.ClientCredential = credentials;
                // Mono's WCF takes the NTLM user from the user-name credential.
                _userServiceWs.ClientCredentials.UserName.UserName = credentials.UserName;
                _userServiceWs.ClientCredentials.UserName.Password = credentials.Password;
            }
        }

        #endregion
    }
}
