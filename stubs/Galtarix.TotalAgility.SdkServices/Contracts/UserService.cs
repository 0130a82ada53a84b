// The operations of the UserService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.UserService;


namespace Galtarix.TotalAgility.SdkServices
{
    [ServiceContract(Name = "IUserService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface IUserService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOn", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnResponse")]
        Session LogOn(UserIdentity userIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPassword", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOnWithPasswordResponse")]
        Session LogOnWithPassword(UserIdentityWithPassword userIdentityWithPassword);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/IUserService/LogOff", ReplyAction="http://www.galtarix.com/agility/services/sdk/IUserService/LogOffResponse")]
        void LogOff(string sessionId);
    }
}
