/*
 * Wraps a generated category client behind ICategoryService and IKTAService: Connect creates it,
 * GetCategories forwards the session and filter unchanged, and Disconnect closes it and sets it to
 * null. GetCategories needs a prior Connect.
 */
namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using System.Collections.Generic;

    using System.ServiceModel.Channels;

    using Galtarix.Connector.TotalAgility.CategoryService;

    public class TACategoryService : ICategoryService, IKTAService
    {
        private CategoryServiceClient _webService;

        public void Connect(Binding binding, System.ServiceModel.EndpointAddress remoteAddress)
        {
            _webService = new CategoryServiceClient(binding, remoteAddress);
        }

        /// <summary>
        /// The session id is ignored; repeat calls are no-ops once the client is null.
        /// </summary>
        public void Disconnect(string sessionId)
        {
            if (_webService != null)
            {
                _webService.Close();
                _webService = null;
            }
        }

        public IEnumerable<CategorySummary> GetCategories(string sessionId, CategoryFilter categoryFilter)
        {
            return _webService.GetCategories(sessionId, categoryFilter);
        }

        /// <summary>
        /// Has no effect unless Connect has already created the client.
        /// </summary>
        public void SetCredentials(System.Net.NetworkCredential credentials)
        {
            if (_webService != null && _webService.ClientCredentials != null)
            {
                _webService.ClientCredentials.Windows.ClientCredential = credentials;
                // Mono's WCF takes the NTLM user from the user-name credential.
                _webService.ClientCredentials.UserName.UserName = credentials.UserName;
                _webService.ClientCredentials.UserName.Password = credentials.Password;
            }
        }
    }
}
