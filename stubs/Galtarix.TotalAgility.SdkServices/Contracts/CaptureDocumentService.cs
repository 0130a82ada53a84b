// The operations of the CaptureDocumentService that the connector calls, as the stand-in serves them.
using System.ServiceModel;
using Galtarix.Connector.TotalAgility.CaptureDocumentService;
using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;

namespace Galtarix.TotalAgility.SdkServices
{
    [ServiceContract(Name = "ICaptureDocumentService", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public interface ICaptureDocumentService
    {
        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.Folder GetFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocumentResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteDocument(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, bool ignoreError);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteFolderResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteFolder(string sessionId, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, bool ignoreError);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity CreateDocument(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, string filePath, int insertIndex, string documentTypeId, string folderTypeId);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentsResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentityCollection CreateDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFolderFields, string folderTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentDataInputCollection documentData);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateFolderResponse")]
        string CreateFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, int insertIndex, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity folderTypeCategory, Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderTypeIdentity folderTypeIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeResponse")]
        void UpdateDocumentType(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity);

        [OperationContract(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SavePageImage", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SavePageImageResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageData SavePageImage(string sessionId, string batchId, byte[] data, string mimeType);
    }
}
