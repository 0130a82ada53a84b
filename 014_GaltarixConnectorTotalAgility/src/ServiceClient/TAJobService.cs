/*
 * Wraps a generated job client behind IJobService and IKTAService. Connect creates the client, the
 * job operations pass their arguments through unchanged and return the service's results, and
 * Disconnect closes it. All job calls depend on Connect having run, and SetCredentials is silently
 * skipped before it. The create calls return a JobIdentity that callers hand to ActivateJob or
 * GetJobVariables.
 */
namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using System.ServiceModel.Channels;

    public class TAJobService : IJobService, IKTAService
    {
        /// <summary>
        /// Fully qualified because the JobService namespace also prefixes the contract types used
        /// in the method signatures.
        /// </summary>
        private Galtarix.Connector.TotalAgility.JobService.JobServiceClient _jobService;

        public void Connect(Binding binding, System.ServiceModel.EndpointAddress remoteAddress)
        {
            _jobService = new Galtarix.Connector.TotalAgility.JobService.JobServiceClient(binding, remoteAddress);
        }

        /// <summary>
        /// The session id is not used here; the null check makes a second Disconnect harmless.
        /// </summary>
        public void Disconnect(string sessionId)
        {
            if (_jobService != null)
            {
                _jobService.Close();
                _jobService = null;
            }
        }

        public JobService.JobIdentity CreateJob(string sessionId, JobService.ProcessIdentity process, JobService.JobInitialization jobInitialization)
        {
            return _jobService.CreateJob(sessionId, process, jobInitialization);
        }

        public JobService.JobIdentity CreateJobInCase(string sessionId, JobService.ProcessIdentity process, JobService.CaseIdentity caseIdentity, JobService.JobInitialization jobInitialization)
        {
            return _jobService.CreateJobInCase(sessionId, process, caseIdentity, jobInitialization);
        }

        /// <summary>
        /// The short process type and the case reference are forwarded as given, with no checks in
        /// this wrapper.
        /// </summary>
        public JobService.JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, JobService.ProcessIdentity process, JobService.JobInitialization2 jobInitialization)
        {
            return _jobService.CreateJobUsingProcessType(sessionId, processType, caseReference, process, jobInitialization);
        }

        public JobService.JobIdentity CreateJobWithDocuments(string sessionId, JobService.ProcessIdentity processIdentity, JobService.JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return _jobService.CreateJobWithDocuments(sessionId, processIdentity, jobWithDocsInitialization);
        }

        public JobService.JobIdentity CreateJobInCaseWithDocuments(string sessionId, JobService.ProcessIdentity processIdentity, JobService.CaseIdentity caseIdentity, JobService.JobWithDocumentsInitialization jobWithDocsInitialization)
        {
            return _jobService.CreateJobInCaseWithDocuments(sessionId, processIdentity, caseIdentity, jobWithDocsInitialization);
        }

        /// <summary>
        /// Takes the identity returned by one of the create methods.
        /// </summary>
        public void ActivateJob(string sessionId, JobService.JobIdentity jobIdentity)
        {
            _jobService.ActivateJob(sessionId, jobIdentity);
        }

        public JobService.JobVariableCollection GetJobVariables(string sessionId, JobService.JobIdentity jobIdentity)
        {
            return _jobService.GetJobVariables(sessionId, jobIdentity);
        }

        /// <summary>
        /// Has to follow Connect, otherwise the credentials are never applied to any client.
        /// </summary>
        public void SetCredentials(System.Net.NetworkCredential credentials)
        {
            if (_jobService != null && _jobService.ClientCredentials != null)
            {
                _jobService.ClientCredentials.Windows.ClientCredential = credentials;
                // Mono's WCF takes the NTLM user from the user-name credential.
                _jobService.ClientCredentials.UserName.UserName = credentials.UserName;
                _jobService.ClientCredentials.UserName.Password = credentials.Password;
            }
        }
    }
}
