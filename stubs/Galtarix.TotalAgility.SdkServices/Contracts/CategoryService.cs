// The operations of the CategoryService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.CategoryService;


namespace Galtarix.TotalAgility.SdkServices
{
    [ServiceContract(Name = "ICategoryService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface ICategoryService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategories", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategoriesResponse")]
        Galtarix.Connector.TotalAgility.CategoryService.CategorySummaryCollection GetCategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryFilter categoryFilter);
    }
}
