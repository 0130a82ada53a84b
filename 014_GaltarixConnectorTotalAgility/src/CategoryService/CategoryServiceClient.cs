// The client of the category service, as the other services' generated clients are made.
namespace Galtarix.Connector.TotalAgility.CategoryService
{
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class CategoryServiceClient : System.ServiceModel.ClientBase<ICategoryService>, ICategoryService
    {
        public CategoryServiceClient()
        {
        }

        public CategoryServiceClient(string endpointConfigurationName) :
                base(endpointConfigurationName)
        {
        }

        public CategoryServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) :
                base(binding, remoteAddress)
        {
        }

        public Galtarix.Connector.TotalAgility.CategoryService.CategorySummaryCollection GetCategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryFilter categoryFilter)
        {
            return base.Channel.GetCategories(sessionId, categoryFilter);
        }

        public Galtarix.Connector.TotalAgility.CategoryService.Category GetCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity categoryIdentity)
        {
            return base.Channel.GetCategory(sessionId, categoryIdentity);
        }

        public Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity AddCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.Category category)
        {
            return base.Channel.AddCategory(sessionId, category);
        }

        public void UpdateCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.Category category)
        {
            base.Channel.UpdateCategory(sessionId, category);
        }

        public void DeleteCategory(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity category)
        {
            base.Channel.DeleteCategory(sessionId, category);
        }

        public bool HasAccess(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity category)
        {
            return base.Channel.HasAccess(sessionId, category);
        }

        public Galtarix.Connector.TotalAgility.CategoryService.CategorySummaryCollection GetImmediateSubcategories(string sessionId, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity parentCategoryIdentity)
        {
            return base.Channel.GetImmediateSubcategories(sessionId, parentCategoryIdentity);
        }
    }
}
