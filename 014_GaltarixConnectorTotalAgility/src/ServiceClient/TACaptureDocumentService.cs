/*
 * Wraps a generated capture-document client behind ICaptureDocumentService and IKTAService.
 * Connect builds the client from a binding and an endpoint address, each operation forwards the
 * caller's session id plus fixed default arguments, and Disconnect closes and drops the client.
 * Every operation except Connect, Disconnect and SetCredentials uses the client without a null
 * check, so Connect must run first.
 */
namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    using System.Collections.Generic;

    using System.ServiceModel.Channels;

    using Galtarix.Connector.TotalAgility.CaptureDocumentService;

    public class TACaptureDocumentService : ICaptureDocumentService, IKTAService
    {

        /// <summary>
        /// The single client shared by all operations; null before Connect and again after
        /// Disconnect.
        /// </summary>
        private CaptureDocumentServiceClient _webService;

        public void Connect(Binding binding, System.ServiceModel.EndpointAddress remoteAddress)
        {
            _webService = new CaptureDocumentServiceClient(binding, remoteAddress);
        }

        /// <summary>
        /// The sessionId argument is not used; only the local client is closed. A second call finds
        /// null and does nothing.
        /// </summary>
        public void Disconnect(string sessionId)
        {
            if (_webService != null)
            {
                _webService.Close();
                _webService = null;
            }
        }

        public string CreateFolder(string sessionId)
        {
            // Only the session comes from the caller; every other argument is a fixed empty value:
            // null, an empty string, an empty field collection, zero and a new FolderTypeIdentity.
            return _webService.CreateFolder(sessionId, null, string.Empty, new RuntimeFieldCollection(), 0, null, new FolderTypeIdentity());
        }

        public DocumentIdentity CreateDocument(string sessionId, string folderId, string documentType, string fileName, RuntimeFieldCollection documentFields)
        {
            // A new ReportingData is built per call, and the zero and empty string are always
            // sent; the caller's document type string sits after the zero in the service's
            // argument order.
            return _webService.CreateDocument(sessionId, new ReportingData(), folderId, documentFields, fileName, 0, documentType, string.Empty);
        }

        public IList<DocumentIdentity> CreateDocuments(string sessionId, string folderId, DocumentDataInputCollection documentData)
        {
            // Folder-level fields are always an empty collection; the per-document content travels
            // in documentData.
            return _webService.CreateDocuments(sessionId, new ReportingData(), folderId, new RuntimeFieldCollection(), string.Empty, documentData);
        }

        public void UpdateDocumentType(string sessionId, string documentId, DocumentTypeIdentity documentType)
        {
            _webService.UpdateDocumentType(sessionId, documentId, documentType);
        }

        public void InsertTableFieldRow(string sessionId, string documentId, string tableFieldId, int rowIndex)
        {
            _webService.InsertTableFieldRow(sessionId, new ReportingData(), documentId, tableFieldId, rowIndex);
        }

        public void UpdateDocumentFieldValues(string sessionId, string documentId, RuntimeFieldCollection runtimeFields)
        {
            _webService.UpdateDocumentFieldValues(sessionId, new ReportingData(), documentId, runtimeFields);
        }

        public DeletionResult DeleteDocument(string sessionId, string documentId)
        {
            // The trailing true is sent on every deletion and callers cannot change it.
            return _webService.DeleteDocument(sessionId, documentId, new ReportingData(), true);
        }

        public DeletionResult DeleteFolder(string sessionId, string folderId)
        {
            return _webService.DeleteFolder(sessionId, folderId, new ReportingData(), true);
        }

        public void CreatePage(string sessionId, string documentId, string filename, int insertIndex)
        {
            _webService.CreatePage(sessionId, new ReportingData(), documentId, new RuntimeFieldCollection(), filename, insertIndex);
        }

        public void CreatePageWithStream(string sessionId, string documentId, byte[] fileData, string mimeType, int insertIndex)
        {
            // The argument order differs from this method's own: the service takes insertIndex
            // before mimeType.
            _webService.CreatePageUsingStream(sessionId, new ReportingData(), documentId, new RuntimeFieldCollection(), fileData, insertIndex, mimeType);
        }

        public Folder GetFolder(string sessionId, string folderId)
        {
            return _webService.GetFolder(sessionId, new ReportingData(), folderId);
        }

        /// <summary>
        /// Only takes effect after Connect; before that the check skips everything and the
        /// credentials are dropped. A null credentials object throws when its UserName is read.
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

        public PageImageData SavePageImage(string sessionId, string batchId, byte[] fileData, string mimeType)
        {
            // Unlike the other page calls, this takes a batch id and sends no ReportingData.
            return _webService.SavePageImage(sessionId, batchId, fileData, mimeType);
        }
    }
}
