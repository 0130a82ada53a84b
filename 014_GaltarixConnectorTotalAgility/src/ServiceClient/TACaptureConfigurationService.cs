namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using System.Collections.Generic;
    using System.Linq;

    using System.ServiceModel.Channels;

    using Galtarix.Connector.TotalAgility.CaptureConfigurationService;

    /// <summary>
    /// Read-only wrapper over the generated capture configuration client. Connect must run first,
    /// and Disconnect leaves it unusable until the next Connect.
    /// </summary>
    public class TACaptureConfigurationService : ICaptureConfigurationService, IKTAService
    {
        private CaptureConfigurationServiceClient _webService;

        public void Connect(Binding binding, System.ServiceModel.EndpointAddress remoteAddress)
        {
            _webService = new CaptureConfigurationServiceClient(binding, remoteAddress);
        }

        public void Disconnect(string sessionId)
        {
            if (_webService != null)
            {
                _webService.Close();
                _webService = null;
            }
        }

        /// <summary>
        /// Retrieves a summary of all of the classification groups that have been configured for the Capture Module to which you are connected.
        /// </summary>
        public IEnumerable<ClassificationGroupSummary> GetClassificationGroups(string sessionId, ClassificationGroupFilter filter)
        {
            return _webService.GetClassificationGroups(sessionId, filter);
        }

        /// <summary>
        /// Retrieves a classification group that has been configured for the Capture Module to which you are connected.
        /// </summary>
        public ClassificationGroup GetClaasificationGroup(string sessionId, ClassificationGroupIdentity classificationGroup)
        {
            // Forwards to GetClassificationGroup despite the wrapper's own spelling, so callers
            // must use the name as it stands.
            return _webService.GetClassificationGroup(sessionId, classificationGroup);
        }

        /// <summary>
        /// Retrieves a summary of the configurations for all of the document types that belong to the specified classification group.
        /// </summary>
        public IEnumerable<DocumentType> GetDocumentTypes(string sessionId, ClassificationGroupIdentity classificationGroup)
        {
            return _webService.GetDocumentTypes(sessionId, classificationGroup);
        }


        /// <summary>
        /// Retrieves the identified document type as XML
        /// </summary>
        public string GetDocumentTypeAsXml(string sessionId, DocumentTypeIdentity documentTypeIdentity)
        {
            return _webService.GetDocumentTypeAsXml(sessionId, documentTypeIdentity);
        }

        /// <summary>
        /// Retrieves the identified document group.
        /// </summary>
        public DocumentGroup GetDocumentGroup(string sessionId, DocumentGroupIdentity documentGroup)
        {
            return _webService.GetDocumentGroup(sessionId, documentGroup);
        }

        /// <summary>
        /// Retrieves the configurations for the identified document type's field groups.
        /// </summary>
        public IEnumerable<FieldGroup> GetDocumentFieldGroups(string sessionId, DocumentTypeIdentity documentType)
        {
            // The whole document type is fetched and only its FieldGroups are handed back, so a
            // null FieldGroups reaches the caller unchanged.
            var docType = _webService.GetDocumentType(sessionId, documentType);
            return docType.FieldGroups;
        }

        /// <summary>
        /// Retrieves a summary of the fields that belong to the identified field group.        
        /// </summary>
        public IEnumerable<FieldSummary> GetDocumentTypeFields(string sessionId, DocumentTypeIdentity documentType, FieldGroupIdentity fieldGroup)
        {
            // This adds a round trip before the field query. It reads the first field of the
            // first field group when one exists; otherwise field and name stay null.
            var docType = _webService.GetDocumentType(sessionId, documentType);
            CaptureField field = docType.FieldGroups?.FirstOrDefault()?.Fields?.FirstOrDefault();
            string name = field?.DisplayName;

            // The field group argument is used only here, not in the lookup above.
            return _webService.GetDocumentTypeFields(sessionId, documentType, fieldGroup);
        }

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
