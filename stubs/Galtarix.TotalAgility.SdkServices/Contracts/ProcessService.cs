// The operations of the ProcessService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.ProcessService;
using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
using RoleCollection = Galtarix.Connector.TotalAgility.JobService.RoleCollection;
using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;

namespace Galtarix.TotalAgility.SdkServices
{
    [ServiceContract(Name = "IProcessService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface IProcessService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcesses", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessesResponse")]
        ProcessSummaryCollection GetProcesses(string sessionId, ProcessFilter filter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitialization", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessInitializationResponse")]
        ProcessInitialization GetProcessInitialization(string sessionId, ProcessIdentity processIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessCaptureSettings", ReplyAction="http://www.galtarix.com/agility/services/sdk/IProcessService/GetProcessCaptureSettingsResponse")]
        ProcessCaptureRuntimeSettings GetProcessCaptureSettings(string sessionId, ProcessIdentity processIdentity);
    }
}
