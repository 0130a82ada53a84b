// The operations of the JobService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.JobService;
using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;

namespace Galtarix.TotalAgility.SdkServices
{
    [ServiceContract(Name = "IJobService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface IJobService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJob", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobResponse")]
        JobIdentity CreateJob(string sessionId, ProcessIdentity processIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCase", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobInCaseResponse")]
        JobIdentity CreateJobInCase(string sessionId, ProcessIdentity caseProcessIdentity, CaseIdentity caseJobIdentity, JobInitialization jobInitialization);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobUsingProcessType", ReplyAction="http://www.galtarix.com/agility/services/sdk/IJobService/CreateJobUsingProcessTypeResponse")]
        JobIdentity CreateJobUsingProcessType(string sessionId, short processType, string caseReference, ProcessIdentity processIdentity, JobInitialization2 jobInitialization);
    }
}
