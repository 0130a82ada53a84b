namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class CaptureDocumentServiceClient : System.ServiceModel.ClientBase<ICaptureDocumentService>, ICaptureDocumentService {
        
        public CaptureDocumentServiceClient() {
        }
        
        public CaptureDocumentServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CaptureDocumentServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CaptureDocumentServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CaptureDocumentServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public ValidationResult TestFieldValidator(string sessionId, string value, Validator validator) {
            return base.Channel.TestFieldValidator(sessionId, value, validator);
        }
        
        public bool ValidateDocument(string sessionId, string documentId) {
            return base.Channel.ValidateDocument(sessionId, documentId);
        }
        
        public bool ValidateFolder(string sessionId, string folderId) {
            return base.Channel.ValidateFolder(sessionId, folderId);
        }
        
        public DocumentFieldValueCollection GetDocumentFieldValues(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldIdentityCollection fieldIdentities) {
            return base.Channel.GetDocumentFieldValues(sessionId, reportingData, documentId, fieldIdentities);
        }
        
        public DocumentFieldValue GetDocumentFieldValue(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldIdentity fieldIdentity) {
            return base.Channel.GetDocumentFieldValue(sessionId, reportingData, documentId, fieldIdentity);
        }
        
        public FolderFieldValueCollection GetFolderFieldValues(string sessionId, ReportingData reportingData, string folderId, RuntimeFieldIdentityCollection fieldIdentities) {
            return base.Channel.GetFolderFieldValues(sessionId, reportingData, folderId, fieldIdentities);
        }
        
        public FolderFieldValue GetFolderFieldValue(string sessionId, ReportingData reportingData, string folderId, RuntimeFieldIdentity fieldIdentity) {
            return base.Channel.GetFolderFieldValue(sessionId, reportingData, folderId, fieldIdentity);
        }
        
        public Folder GetFolder(string sessionId, ReportingData reportingData, string folderId) {
            return base.Channel.GetFolder(sessionId, reportingData, folderId);
        }
        
        public void UpdateDocumentFieldValues(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldCollection runtimeFields) {
            base.Channel.UpdateDocumentFieldValues(sessionId, reportingData, documentId, runtimeFields);
        }
        
        public void UpdateDocumentFieldValue(string sessionId, ReportingData reportingData, string documentId, RuntimeField runtimeField) {
            base.Channel.UpdateDocumentFieldValue(sessionId, reportingData, documentId, runtimeField);
        }
        
        public void SetDocumentStatus(string sessionId, ReportingData reportingData, string documentId, short documentStatus, string message) {
            base.Channel.SetDocumentStatus(sessionId, reportingData, documentId, documentStatus, message);
        }
        
        public void SetFolderStatus(string sessionId, ReportingData reportingData, string folderId, short folderStatus, string message) {
            base.Channel.SetFolderStatus(sessionId, reportingData, folderId, folderStatus, message);
        }
        
        public void MoveDocument(string sessionId, ReportingData reportingData, string documentId, string folderId, int insertIndex) {
            base.Channel.MoveDocument(sessionId, reportingData, documentId, folderId, insertIndex);
        }
        
        public DeletionResult DeleteDocument(string sessionId, string documentId, ReportingData reportingData, bool ignoreError) {
            return base.Channel.DeleteDocument(sessionId, documentId, reportingData, ignoreError);
        }
        
        public DeletionResult DeleteDocuments(string sessionId, StringCollection documentIds, ReportingData reportingData, bool ignoreError) {
            return base.Channel.DeleteDocuments(sessionId, documentIds, reportingData, ignoreError);
        }
        
        public string SplitDocument(string sessionId, ReportingData reportingData, string documentId, int pageIndex) {
            return base.Channel.SplitDocument(sessionId, reportingData, documentId, pageIndex);
        }
        
        public DocumentImage GetImage(string sessionId, ReportingData reportingData, string pageId, int desiredWidth, int desiredHeight, string desiredFormat) {
            return base.Channel.GetImage(sessionId, reportingData, pageId, desiredWidth, desiredHeight, desiredFormat);
        }
        
        public void MovePages(string sessionId, ReportingData reportingData, string documentId, string toDocumentId, PageIndexCollection pageIndexes, int insertIndex) {
            base.Channel.MovePages(sessionId, reportingData, documentId, toDocumentId, pageIndexes, insertIndex);
        }
        
        public void DeletePages(string sessionId, ReportingData reportingData, string documentId, PageIndexCollection pageIndexes) {
            base.Channel.DeletePages(sessionId, reportingData, documentId, pageIndexes);
        }
        
        public void SetDocumentFieldStatus(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldIdentity fieldIdentity, short documentFieldStatus, string message, object fieldValue) {
            base.Channel.SetDocumentFieldStatus(sessionId, reportingData, documentId, fieldIdentity, documentFieldStatus, message, fieldValue);
        }
        
        public void SetFolderFieldStatus(string sessionId, ReportingData reportingData, string folderId, RuntimeFieldIdentity fieldIdentity, short folderFieldStatus, string message, object fieldValue) {
            base.Channel.SetFolderFieldStatus(sessionId, reportingData, folderId, fieldIdentity, folderFieldStatus, message, fieldValue);
        }
        
        public DeletionResult DeleteFolder(string sessionId, string folderId, ReportingData reportingData, bool ignoreError) {
            return base.Channel.DeleteFolder(sessionId, folderId, reportingData, ignoreError);
        }
        
        public string SplitFolder(string sessionId, ReportingData reportingData, string folderId, int index) {
            return base.Channel.SplitFolder(sessionId, reportingData, folderId, index);
        }
        
        public void MoveFolder(string sessionId, ReportingData reportingData, string folderId, string toFolderId, int insertIndex) {
            base.Channel.MoveFolder(sessionId, reportingData, folderId, toFolderId, insertIndex);
        }
        
        public DocumentIdentity CreateDocument(string sessionId, ReportingData reportingData, string parentId, RuntimeFieldCollection runtimeFields, string filePath, int insertIndex, string documentTypeId, string folderTypeId) {
            return base.Channel.CreateDocument(sessionId, reportingData, parentId, runtimeFields, filePath, insertIndex, documentTypeId, folderTypeId);
        }
        
        public DocumentIdentityCollection CreateDocuments(string sessionId, ReportingData reportingData, string parentId, RuntimeFieldCollection runtimeFolderFields, string folderTypeId, DocumentDataInputCollection documentData) {
            return base.Channel.CreateDocuments(sessionId, reportingData, parentId, runtimeFolderFields, folderTypeId, documentData);
        }
        
        public DocumentIdentity CreateDocumentWithPages(string sessionId, ReportingData reportingData, string parentId, RuntimeFieldCollection runtimeFields, string documentTypeId, string folderTypeId, PageDataCollection pages) {
            return base.Channel.CreateDocumentWithPages(sessionId, reportingData, parentId, runtimeFields, documentTypeId, folderTypeId, pages);
        }
        
        public void CreatePage(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldCollection runtimeFields, string filePath, int insertIndex) {
            base.Channel.CreatePage(sessionId, reportingData, documentId, runtimeFields, filePath, insertIndex);
        }
        
        public DocumentSourceFile GetSourceFile(string sessionId, ReportingData reportingData, string documentId) {
            return base.Channel.GetSourceFile(sessionId, reportingData, documentId);
        }
        
        public Document GetDocument(string sessionId, ReportingData reportingData, string documentId) {
            return base.Channel.GetDocument(sessionId, reportingData, documentId);
        }
        
        public string CreateFolder(string sessionId, ReportingData reportingData, string parentId, RuntimeFieldCollection runtimeFields, int insertIndex, CategoryIdentity folderTypeCategory, FolderTypeIdentity folderTypeIdentity) {
            return base.Channel.CreateFolder(sessionId, reportingData, parentId, runtimeFields, insertIndex, folderTypeCategory, folderTypeIdentity);
        }
        
        public void UpdateFolderFieldValue(string sessionId, ReportingData reportingData, string folderId, RuntimeField runtimeField) {
            base.Channel.UpdateFolderFieldValue(sessionId, reportingData, folderId, runtimeField);
        }
        
        public void InsertTableFieldRow(string sessionId, ReportingData reportingData, string documentId, string tableFieldId, int rowIndex) {
            base.Channel.InsertTableFieldRow(sessionId, reportingData, documentId, tableFieldId, rowIndex);
        }
        
        public void DeleteTableFieldRow(string sessionId, ReportingData reportingData, string documentId, string tableFieldId, RowIndexCollection rowIndexes) {
            base.Channel.DeleteTableFieldRow(sessionId, reportingData, documentId, tableFieldId, rowIndexes);
        }
        
        public void InterpolateTableField(string sessionId, ReportingData reportingData, string documentId, string tableFieldId, int selectedIndex) {
            base.Channel.InterpolateTableField(sessionId, reportingData, documentId, tableFieldId, selectedIndex);
        }
        
        public void UpdateFolderFieldValues(string sessionId, ReportingData reportingData, string folderId, RuntimeFieldCollection runtimeFields) {
            base.Channel.UpdateFolderFieldValues(sessionId, reportingData, folderId, runtimeFields);
        }
        
        public void UpdatePages(string sessionId, ReportingData reportingData, string docId, PageData2Collection pageData2Collection) {
            base.Channel.UpdatePages(sessionId, reportingData, docId, pageData2Collection);
        }
        
        public FormattingResult TestFieldFormatter(string sessionId, string value, FieldFormatter fieldFormatter) {
            return base.Channel.TestFieldFormatter(sessionId, value, fieldFormatter);
        }

        public ReviewValidationResult ValidateDocumentForReview(string sessionId, string documentId)
        {
            return base.Channel.ValidateDocumentForReview(sessionId, documentId);
        }

        public ReviewValidationResult ValidateFolderForReview(string sessionId, string folderId)
        {
            return base.Channel.ValidateFolderForReview(sessionId, folderId);
        }

        public bool ValidateDocumentWithType(string sessionId, string documentId, DocumentTypeIdentity documentTypeIdentity)
        {
            return base.Channel.ValidateDocumentWithType(sessionId, documentId, documentTypeIdentity);
        }

        public bool ValidateFolderWithType(string sessionId, string folderId, FolderTypeIdentity folderTypeIdentity)
        {
            return base.Channel.ValidateFolderWithType(sessionId, folderId, folderTypeIdentity);
        }

        public ReviewValidationResult ValidateDocumentForReviewWithType(string sessionId, string documentId, DocumentTypeIdentity documentTypeIdentity)
        {
            return base.Channel.ValidateDocumentForReviewWithType(sessionId, documentId, documentTypeIdentity);
        }

        public ReviewValidationResult ValidateFolderForReviewWithType(string sessionId, string folderId, FolderTypeIdentity folderTypeIdentity)
        {
            return base.Channel.ValidateFolderForReviewWithType(sessionId, folderId, folderTypeIdentity);
        }

        public ValidationResult ValidateDocumentField(string sessionId, string documentTypeId, RuntimeFieldValue field)
        {
            return base.Channel.ValidateDocumentField(sessionId, documentTypeId, field);
        }

        public ValidationResultCollection ValidateDocumentFields(string sessionId, string documentTypeId, RuntimeFieldValueCollection fields)
        {
            return base.Channel.ValidateDocumentFields(sessionId, documentTypeId, fields);
        }

        public ValidationResult ValidateFolderField(string sessionId, string folderTypeId, RuntimeFieldValue field)
        {
            return base.Channel.ValidateFolderField(sessionId, folderTypeId, field);
        }

        public ValidationResultCollection ValidateFolderFields(string sessionId, string folderTypeId, RuntimeFieldValueCollection fields)
        {
            return base.Channel.ValidateFolderFields(sessionId, folderTypeId, fields);
        }

        public FormattingResult FormatField(string sessionId, string value, FormatterIdentity formatterIdentity)
        {
            return base.Channel.FormatField(sessionId, value, formatterIdentity);
        }

        public string GetDocumentAsFile(string sessionId, string documentId, string fileLocation, string fileName)
        {
            return base.Channel.GetDocumentAsFile(sessionId, documentId, fileLocation, fileName);
        }

        public string CreateOnlineLearningFolder(string sessionId, int maxSamples)
        {
            return base.Channel.CreateOnlineLearningFolder(sessionId, maxSamples);
        }

        public SearchResult SearchFuzzyDatabase(string sessionId, FuzzyDatabaseIdentity databaseIdentity, SearchQuery query, DocumentTypeIdentity documentTypeIdentity)
        {
            return base.Channel.SearchFuzzyDatabase(sessionId, databaseIdentity, query, documentTypeIdentity);
        }

        public DocumentSortResult GetDocumentsInOrder(string sessionId, string folderId, string field1NameForSort, string field2NameForSort, string field3NameForSort, bool ascending)
        {
            return base.Channel.GetDocumentsInOrder(sessionId, folderId, field1NameForSort, field2NameForSort, field3NameForSort, ascending);
        }

        public FieldAlternativeCollection GetDocumentFieldAlternatives(string sessionId, string documentId, FieldIdentity fieldIdentity, int numberOfRowsToReturn)
        {
            return base.Channel.GetDocumentFieldAlternatives(sessionId, documentId, fieldIdentity, numberOfRowsToReturn);
        }

        public FieldAlternative2Collection GetDocumentFieldAlternatives2(string sessionId, string documentId, FieldIdentity fieldIdentity, int numberOfRowsToReturn)
        {
            return base.Channel.GetDocumentFieldAlternatives2(sessionId, documentId, fieldIdentity, numberOfRowsToReturn);
        }

        public FieldAlternativesCollection GetDocumentFieldsAlternatives(string sessionId, string documentId, FieldIdentityCollection fields, int numberOfRowsToReturn)
        {
            return base.Channel.GetDocumentFieldsAlternatives(sessionId, documentId, fields, numberOfRowsToReturn);
        }

        public FieldAlternatives2Collection GetDocumentFieldsAlternatives2(string sessionId, string documentId, FieldIdentityCollection fields, int numberOfRowsToReturn)
        {
            return base.Channel.GetDocumentFieldsAlternatives2(sessionId, documentId, fields, numberOfRowsToReturn);
        }

        public void SaveTextExtension(string sessionId, ReportingData reportingData, string documentId, string name, string text)
        {
            base.Channel.SaveTextExtension(sessionId, reportingData, documentId, name, text);
        }

        public string GetTextExtension(string sessionId, ReportingData reportingData, string documentId, string name)
        {
            return base.Channel.GetTextExtension(sessionId, reportingData, documentId, name);
        }

        public void CreatePageUsingStream(string sessionId, ReportingData reportingData, string documentId, RuntimeFieldCollection runtimeFields, byte[] data, int insertIndex, string mimeType)
        {
            base.Channel.CreatePageUsingStream(sessionId, reportingData, documentId, runtimeFields, data, insertIndex, mimeType);
        }

        public System.Data.DataSet GetDocumentTableFieldValue(string sessionId, ReportingData reportingData, string documentId, TableFieldIdentity tableFieldIdentity)
        {
            return base.Channel.GetDocumentTableFieldValue(sessionId, reportingData, documentId, tableFieldIdentity);
        }

        public LockedItemCollection GetJobVariableLockStatus(string sessionId, ReportingData reportingData, JobIdentity jobIdentity)
        {
            return base.Channel.GetJobVariableLockStatus(sessionId, reportingData, jobIdentity);
        }

        public void ForceUnlockItem(string sessionId, ReportingData reportingData, LockedItemIdentity identity)
        {
            base.Channel.ForceUnlockItem(sessionId, reportingData, identity);
        }

        public System.IO.Stream GetDocumentFile(string sessionId, ReportingData reportingData, string documentId, string fileType)
        {
            return base.Channel.GetDocumentFile(sessionId, reportingData, documentId, fileType);
        }

        public void UpdateDocumentType(string sessionId, string documentId, DocumentTypeIdentity documentTypeIdentity)
        {
            base.Channel.UpdateDocumentType(sessionId, documentId, documentTypeIdentity);
        }

        public void MergeDocuments(string sessionId, StringCollection documentIds)
        {
            base.Channel.MergeDocuments(sessionId, documentIds);
        }

        public void RejectDocuments(string sessionId, StringCollection documentIds, ReportingData reportingData, string reason)
        {
            base.Channel.RejectDocuments(sessionId, documentIds, reportingData, reason);
        }

        public void UnrejectDocuments(string sessionId, StringCollection documentIds, ReportingData reportingData)
        {
            base.Channel.UnrejectDocuments(sessionId, documentIds, reportingData);
        }

        public void UpdateDocumentTypeWithConfidence(string sessionId, string documentId, DocumentTypeIdentity documentTypeIdentity, double confidenceLevel)
        {
            base.Channel.UpdateDocumentTypeWithConfidence(sessionId, documentId, documentTypeIdentity, confidenceLevel);
        }

        public void UpdateDocumentTypeWithConfidence2(string sessionId, string documentId, DocumentTypeIdentity documentTypeIdentity, double confidenceLevel, bool classificationConfident)
        {
            base.Channel.UpdateDocumentTypeWithConfidence2(sessionId, documentId, documentTypeIdentity, confidenceLevel, classificationConfident);
        }

        public void CopyDocumentFieldValues(string sessionId, string sourceDocumentId, string targetDocumentId)
        {
            base.Channel.CopyDocumentFieldValues(sessionId, sourceDocumentId, targetDocumentId);
        }

        public DocumentIdentityCollection SplitDocumentAndClassify(string sessionId, ReportingData reportingData, string documentId, SplitDocumentInfoCollection splitDocumentInfoCollection)
        {
            return base.Channel.SplitDocumentAndClassify(sessionId, reportingData, documentId, splitDocumentInfoCollection);
        }

        public void UpdateDocumentsProcessingCompleted(string sessionId, StringCollection documentIds)
        {
            base.Channel.UpdateDocumentsProcessingCompleted(sessionId, documentIds);
        }

        public void RejectDocument(string sessionId, string documentId, string reason)
        {
            base.Channel.RejectDocument(sessionId, documentId, reason);
        }

        public string CopyDocument(string sessionId, string sourceDocumentId, string targetDocumentId, StringCollection fieldNames, short copyDocumentOptions)
        {
            return base.Channel.CopyDocument(sessionId, sourceDocumentId, targetDocumentId, fieldNames, copyDocumentOptions);
        }

        public void RejectPages(string sessionId, string documentId, PageIndexCollection pageIndexes, string reason)
        {
            base.Channel.RejectPages(sessionId, documentId, pageIndexes, reason);
        }

        public void UnrejectPages(string sessionId, string documentId, PageIndexCollection pageIndexes)
        {
            base.Channel.UnrejectPages(sessionId, documentId, pageIndexes);
        }

        public RejectedPages GetRejectedPages(string sessionId, string documentId)
        {
            return base.Channel.GetRejectedPages(sessionId, documentId);
        }

        public PageImageData SavePageImage(string sessionId, string batchId, byte[] data, string mimeType)
        {
            return base.Channel.SavePageImage(sessionId, batchId, data, mimeType);
        }

        public FieldValidationResultCollection ValidateAllDocumentFields(string sessionId, DocumentTypeIdentity documentTypeIdentity, RuntimeField2Collection documentFields, DocumentSystemProperties documentSystemProperties)
        {
            return base.Channel.ValidateAllDocumentFields(sessionId, documentTypeIdentity, documentFields, documentSystemProperties);
        }
    }
}
