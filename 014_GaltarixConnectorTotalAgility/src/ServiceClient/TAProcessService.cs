using System.Net;
using System.ServiceModel;
using System.ServiceModel.Channels;
using Galtarix.Connector.TotalAgility.ProcessService;
using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    /// <summary>
    /// Client class for the Total Agility Process service
    /// </summary>
    public class TAProcessService : IProcessService, IKTAService
    {
        /// <summary>
        /// Null before Connect and after Disconnect. The service calls below throw
        /// NullReferenceException in that state.
        /// </summary>
        private ProcessServiceClient _processService;

        /// <summary>
        /// Connects to the Process service at specified remote address using selected binding.
        /// </summary>
        /// <param name="binding">Binding contains a collection of binding elements</param>
        /// <param name="remoteAddress">Represents the abstraction of an address for service endpoint</param>
        public void Connect(Binding binding, EndpointAddress remoteAddress)
        {
            // Each call creates a new client. Credentials set on an earlier client are not carried
            // over, so call SetCredentials again.
            _processService = new ProcessServiceClient(binding, remoteAddress);
        }

        /// <summary>
        /// Only the channel is closed, and sessionId is not sent anywhere. Calling this before
        /// Connect or a second time does nothing.
        /// </summary>
        public void Disconnect(string sessionId)
        {
            if (_processService != null)
            {
                _processService.Close();
                // Cleared so a repeated Disconnect is a no-op and a later Connect starts fresh.
                _processService = null;
            }
        }

        /// <summary>
        /// Retrieves information for Processes that satisfy the filter.
        /// </summary>
        /// <param name="sessionId">Session Id</param>
        /// <param name="filter">Process filter</param>
        /// <returns> A collection of process summaries that satisfy the filter.</returns>
        public ProcessSummaryCollection GetProcesses(string sessionId, ProcessFilter filter)
        {
            // Needs a prior Connect. The filter and session are passed to the service unchanged.
            return _processService.GetProcesses(sessionId, filter);
        }

        /// <summary>
        /// Gets Process initialization.
        /// </summary>
        /// <param name="sessionId">Session Id</param>
        /// <param name="process">Process identity</param>
        /// <returns>A <code>ProcessInitialization</code> object representing initial condition.</returns>
        public ProcessInitialization GetProcessInitialization(string sessionId, ProcessIdentity process)
        {
            return _processService.GetProcessInitialization(sessionId, process);
        }

        public ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, ProcessIdentity process)
        {
            return _processService.GetProcessCaptureSettings(sessionId, process);
        }

        /// <summary>
        /// Sets Process service credentials for Windows Authentication.
        /// </summary>
        /// <param name="credentials">.NET credentials. These credentials can be default for the process, or the user's</param>
        public void SetCredentials(NetworkCredential credentials)
        {
            // Does nothing before Connect, so call it after Connect and before the first service
            // call. WCF does not allow client credentials to change once the channel is open.
            if (_processService != null && _processService.ClientCredentials != null)
            {
                _processService.ClientCredentials.Windows.ClientCredential = credentials;
                // Mono's WCF takes the NTLM user from the user-name credential.
                _processService.ClientCredentials.UserName.UserName = credentials.UserName;
                _processService.ClientCredentials.UserName.Password = credentials.Password;
            }
        }
    }
}
