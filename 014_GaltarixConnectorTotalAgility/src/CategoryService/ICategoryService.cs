namespace Galtarix.Connector.TotalAgility.CategoryService
{
    using System.ServiceModel;
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="CategoryService.ICategoryService")]
    public interface ICategoryService
    {
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategories", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategoriesResponse")]
        Galtarix.Connector.TotalAgility.CategoryService.CategorySummaryCollection GetCategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryFilter categoryFilter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategory", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetCategoryResponse")]
        Galtarix.Connector.TotalAgility.CategoryService.Category GetCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity categoryIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/AddCategory", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/AddCategoryResponse")]
        Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity AddCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.Category category);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/UpdateCategory", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/UpdateCategoryResponse")]
        void UpdateCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.Category category);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/DeleteCategory", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/DeleteCategoryResponse")]
        void DeleteCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity category);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetImmediateSubcategories" +
            "", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/GetImmediateSubcategoriesResponse")]
        Galtarix.Connector.TotalAgility.CategoryService.CategorySummaryCollection GetImmediateSubcategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity parentCategoryIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICategoryService/HasAccess", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICategoryService/HasAccessResponse")]
        bool HasAccess(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity category);
    }
}
