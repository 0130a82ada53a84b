// The operations of the CaptureConfigurationService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.CaptureConfigurationService;
using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
using FieldFormatter = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter;
using FuzzyDatabaseIdentity = Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity;
using PdfGenerationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity;
using ScanVrsProfile = Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile;
using SeparationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity;

namespace Galtarix.TotalAgility.SdkServices
{
    /// <summary>
    /// Declares a WCF service contract whose five operations each take a session id plus an
    /// identity or filter and return capture configuration data: document types and groups,
    /// classification groups, and the field summaries of a document type. The Action and
    /// ReplyAction attributes fix the SOAP action names that a client's requests and the service's
    /// replies must carry.
    /// </summary>
    [ServiceContract(Name = "ICaptureConfigurationService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface ICaptureConfigurationService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentType GetDocumentType(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentTypeIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentGroupResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup GetDocumentGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity documentGroupIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassificationGroups", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassificationGroupsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupSummaryCollection GetClassificationGroups(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupFilter classificationGroupFilter);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassificationGroup", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetClassificationGroupResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroup GetClassificationGroup(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity classificationGroupIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureConfigurationService/GetDocumentTypeFieldsResponse")]
        Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummaryCollection GetDocumentTypeFields(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity documentType, Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupIdentity fieldGroup);
    }
}
