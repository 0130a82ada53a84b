#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.galtarix.com/agility/services/sdk", ConfigurationName="CaptureDocumentService.ICaptureDocumentService")]
    public interface ICaptureDocumentService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestFieldValidator", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestFieldValidatorR" +
            "esponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestFieldValidatorCustomE" +
            "xceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResult TestFieldValidator(string sessionId, string value, Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator validator);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentRe" +
            "sponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        bool ValidateDocument(string sessionId, string documentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderRespo" +
            "nse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderCustomExce" +
            "ptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Erro" +
            "rHandling")]
        bool ValidateFolder(string sessionId, string folderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFie" +
            "ldValuesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldValuesCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentFieldValueCollection GetDocumentFieldValues(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentityCollection fieldIdentities);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentField" +
            "ValueResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldValueC" +
            "ustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Commo" +
            "n.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentFieldValue GetDocumentFieldValue(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentity fieldIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFieldValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFiel" +
            "dValuesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFieldValuesCust" +
            "omExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.E" +
            "rrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderFieldValueCollection GetFolderFieldValues(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentityCollection fieldIdentities);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFieldValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFie" +
            "ldValueResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderFieldValueCu" +
            "stomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Commo" +
            "n.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderFieldValue GetFolderFieldValue(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentity fieldIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderResp" +
            "onse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetFolderCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.Folder GetFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentFieldValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentF" +
            "ieldValuesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentFieldValue" +
            "sCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Co" +
            "mmon.ErrorHandling")]
        void UpdateDocumentFieldValues(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentFieldValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Update" +
            "DocumentFieldValueResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentFieldV" +
            "alueCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        void UpdateDocumentFieldValue(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField runtimeField);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentStatus", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentSt" +
            "atusResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentStatusCusto" +
            "mExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        void SetDocumentStatus(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, short documentStatus, string message);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderStatus", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderSta" +
            "tusResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderStatusCustomE" +
            "xceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        void SetFolderStatus(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, short folderStatus, string message);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveDocumentResp" +
            "onse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveDocumentCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        void MoveDocument(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string folderId, int insertIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocumen" +
            "tResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocumentCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteDocument(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, bool ignoreError);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocumen" +
            "tsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteDocumentsCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection documentIds, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, bool ignoreError);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocumen" +
            "tResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocumentCustomExc" +
            "eptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Erro" +
            "rHandling")]
        string SplitDocument(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, int pageIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetImage", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetImageRespons" +
            "e")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetImageCustomExceptio" +
            "nDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.ErrorH" +
            "andling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentImage GetImage(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string pageId, int desiredWidth, int desiredHeight, string desiredFormat);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MovePages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MovePagesRe" +
            "sponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MovePagesCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        void MovePages(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string toDocumentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageIndexCollection pageIndexes, int insertIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeletePages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeletePagesRe" +
            "sponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeletePagesCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        void DeletePages(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageIndexCollection pageIndexes);

        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Folder))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldContainer))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldDataCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TableFieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LockedItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentImage))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StringCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageIndexCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FormattingResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LockedItemIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ReviewValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RowIndexCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RejectedPages))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldSystemProperties))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableCell2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSystemProperties))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidationResultCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CustomExceptionDetail))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(byte[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Formatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentDataInputCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidationResultCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SearchQuery))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SearchResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseFieldMappingCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseFieldMapping))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CaptureFieldCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyRecordItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DateFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PercentageFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageDataCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageImageData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyRecordItem))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSortResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSummaryCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSummary))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternativeCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternative))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternative2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderStandardValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSourceFile))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CategoryIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentTypeIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternativesCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternatives2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(AmountFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ResourceIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Document))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ReportingData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BarcodeCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DeletionResult))]
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentFieldStatus", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentFie" +
            "ldStatusResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetDocumentFieldStatu" +
            "sCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration." +
            "Common.ErrorHandling")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.Drawing.Size))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(string[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.ServiceModel.ExceptionDetail))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Validator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidatorIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpressionValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldRegularExpressionCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldRegularExpression))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpression2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpressionIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DateValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FormatterIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StandardValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CaptureField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderTypeIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupItem))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TableField))]
        void SetDocumentFieldStatus(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentity fieldIdentity, short documentFieldStatus, string message, object fieldValue);

        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternative2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Folder))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldContainer))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldDataCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Document))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderTypeIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DeletionResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StringCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentImage))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageIndexCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentDataInputCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageDataCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageImageData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSourceFile))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CategoryIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RowIndexCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PageData2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Formatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DateFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(PercentageFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(AmountFormatter))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ResourceIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FormattingResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ReviewValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeFieldValueCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidationResultCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SearchQuery))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SearchResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseFieldMappingCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseFieldMapping))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyDatabaseField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyRecordItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FuzzyRecordItem))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSortResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSummaryCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSummary))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternativeCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternative))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(Validator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldIdentityCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternativesCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldAlternatives2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TableFieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JobIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidatorIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LockedItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LockedItemIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpressionValidator))]
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderFieldStatus", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderField" +
            "StatusResponse")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldRegularExpressionCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldRegularExpression))]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SetFolderFieldStatusCu" +
            "stomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Comm" +
            "on.ErrorHandling")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.Drawing.Size))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(string[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.ServiceModel.ExceptionDetail))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BarcodeCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RejectedPages))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeField2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldSystemProperties))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RuntimeTableCell2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentSystemProperties))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidationResultCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CustomExceptionDetail))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(byte[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentFieldValue))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpression2))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(RegularExpressionIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DateValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FormatterIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(StandardValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CaptureField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FieldIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupItem))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(TableField))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(CaptureFieldCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(LookupItemCollection))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(FolderStandardValidator))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(DocumentTypeIdentity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ValidationResult))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(ReportingData))]
        void SetFolderFieldStatus(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldIdentity fieldIdentity, short folderFieldStatus, string message, object fieldValue);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteFolderRe" +
            "sponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteFolderCustomExce" +
            "ptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DeletionResult DeleteFolder(string sessionId, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, bool ignoreError);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitFolderR" +
            "esponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitFolderCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        string SplitFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, int index);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveFolderRes" +
            "ponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MoveFolderCustomExcept" +
            "ionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        void MoveFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, string toFolderId, int insertIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocument" +
            "Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity CreateDocument(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, string filePath, int insertIndex, string documentTypeId, string folderTypeId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocument" +
            "sResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentsCustom" +
            "ExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentityCollection CreateDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFolderFields, string folderTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentDataInputCollection documentData);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentWithPages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDoc" +
            "umentWithPagesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateDocumentWithPages" +
            "CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Com" +
            "mon.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentity CreateDocumentWithPages(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, string documentTypeId, string folderTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageDataCollection pages);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePage", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePageR" +
            "esponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePageCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        void CreatePage(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, string filePath, int insertIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetSourceFile", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetSourceFi" +
            "leResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetSourceFileCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSourceFile GetSourceFile(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentR" +
            "esponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentCustomExcep" +
            "tionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.Document GetDocument(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateFolde" +
            "rResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateFolderCustomEx" +
            "ceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        string CreateFolder(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string parentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, int insertIndex, Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity folderTypeCategory, Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateFolderFieldValue", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Updat" +
            "eFolderFieldValueResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateFolderFieldValu" +
            "eCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.C" +
            "ommon.ErrorHandling")]
        void UpdateFolderFieldValue(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField runtimeField);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/InsertTableFieldRow", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Insert" +
            "TableFieldRowResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/InsertTableFieldRowC" +
            "ustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Commo" +
            "n.ErrorHandling")]
        void InsertTableFieldRow(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string tableFieldId, int rowIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteTableFieldRow", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Delete" +
            "TableFieldRowResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/DeleteTableFieldRowCu" +
            "stomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Comm" +
            "on.ErrorHandling")]
        void DeleteTableFieldRow(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string tableFieldId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RowIndexCollection rowIndexes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/InterpolateTableField", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Inter" +
            "polateTableFieldResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/InterpolateTableField" +
            "CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Co" +
            "mmon.ErrorHandling")]
        void InterpolateTableField(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string tableFieldId, int selectedIndex);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateFolderFieldValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Updat" +
            "eFolderFieldValuesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateFolderFieldValu" +
            "esCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        void UpdateFolderFieldValues(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdatePages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdatePage" +
            "sResponse")]
        void UpdatePages(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string docId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageData2Collection pageData2Collection);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestFieldFormatter", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestField" +
            "FormatterResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/TestFieldFormatterCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FormattingResult TestFieldFormatter(string sessionId, string value, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter fieldFormatter);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentForReview", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teDocumentForReviewResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentForRe" +
            "viewCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integratio" +
            "n.Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ReviewValidationResult ValidateDocumentForReview(string sessionId, string documentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderForReview", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valid" +
            "ateFolderForReviewResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderForRevie" +
            "wCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ReviewValidationResult ValidateFolderForReview(string sessionId, string folderId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentWithType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teDocumentWithTypeResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentWith" +
            "TypeCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integratio" +
            "n.Common.ErrorHandling")]
        bool ValidateDocumentWithType(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderWithType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Validate" +
            "FolderWithTypeResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderWithTyp" +
            "eCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration." +
            "Common.ErrorHandling")]
        bool ValidateFolderWithType(string sessionId, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentForReviewWithType" +
            "", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentForReviewWithTy" +
            "peResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentForReviewWithTypeCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ReviewValidationResult ValidateDocumentForReviewWithType(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderForReviewWithType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teFolderForReviewWithTypeResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderForRev" +
            "iewWithTypeCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Inte" +
            "gration.Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ReviewValidationResult ValidateFolderForReviewWithType(string sessionId, string folderId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderTypeIdentity folderTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentField", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teDocumentFieldResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentFieldC" +
            "ustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Commo" +
            "n.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResult ValidateDocumentField(string sessionId, string documentTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValue field);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teDocumentFieldsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateDocumentFields" +
            "CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration." +
            "Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResultCollection ValidateDocumentFields(string sessionId, string documentTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValueCollection fields);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderField", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Validat" +
            "eFolderFieldResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderFieldCu" +
            "stomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Comm" +
            "on.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResult ValidateFolderField(string sessionId, string folderTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValue field);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Validat" +
            "eFolderFieldsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateFolderFieldsC" +
            "ustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Com" +
            "mon.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.ValidationResultCollection ValidateFolderFields(string sessionId, string folderTypeId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldValueCollection fields);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/FormatField", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/FormatField" +
            "Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/FormatFieldCustomExce" +
            "ptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Error" +
            "Handling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FormattingResult FormatField(string sessionId, string value, Galtarix.Connector.TotalAgility.CaptureDocumentService.FormatterIdentity formatterIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentAsFile", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentAs" +
            "FileResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentAsFileCust" +
            "omExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        string GetDocumentAsFile(string sessionId, string documentId, string fileLocation, string fileName);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateOnlineLearningFolder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateOnlin" +
            "eLearningFolderResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreateOnlineLearningFolde" +
            "rCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Co" +
            "mmon.ErrorHandling")]
        string CreateOnlineLearningFolder(string sessionId, int maxSamples);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SearchFuzzyDatabase", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SearchFuzzy" +
            "DatabaseResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SearchFuzzyDatabaseCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.SearchResult SearchFuzzyDatabase(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity databaseIdentity, Galtarix.Connector.TotalAgility.CaptureDocumentService.SearchQuery query, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentsInOrder", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumen" +
            "tsInOrderResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentsInOrderCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSortResult GetDocumentsInOrder(string sessionId, string folderId, string field1NameForSort, string field2NameForSort, string field3NameForSort, bool ascending);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldAlternatives", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumen" +
            "tFieldAlternativesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldAlternati" +
            "vesCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.C" +
            "ommon.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternativeCollection GetDocumentFieldAlternatives(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentity fieldIdentity, int numberOfRowsToReturn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldAlternatives2", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumen" +
            "tFieldAlternatives2Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldAlternati" +
            "ves2CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternative2Collection GetDocumentFieldAlternatives2(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentity fieldIdentity, int numberOfRowsToReturn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternat" +
            "ives", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternativ" +
            "esResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternativesCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternativesCollection GetDocumentFieldsAlternatives(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentityCollection fields, int numberOfRowsToReturn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternat" +
            "ives2", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternativ" +
            "es2Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFieldsAlternat" +
            "ives2CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldAlternatives2Collection GetDocumentFieldsAlternatives2(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentityCollection fields, int numberOfRowsToReturn);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SaveTextExtension", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SaveTextE" +
            "xtensionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SaveTextExtensionCustom" +
            "ExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        void SaveTextExtension(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string name, string text);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetTextExtension", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetTextE" +
            "xtensionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetTextExtensionCustom" +
            "ExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        string GetTextExtension(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string name);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePageUsingStream", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePage" +
            "UsingStreamResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CreatePageUsingStre" +
            "amCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        void CreatePageUsingStream(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldCollection runtimeFields, byte[] data, int insertIndex, string mimeType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentTableFieldValue" +
            "", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentTableFieldValueRespo" +
            "nse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentTableFieldVal" +
            "ueCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration." +
            "Common.ErrorHandling")]
        System.Data.DataSet GetDocumentTableFieldValue(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.TableFieldIdentity tableFieldIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetJobVariableLockStatus", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetJobVar" +
            "iableLockStatusResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetJobVariableLockStatu" +
            "sCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.C" +
            "ommon.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.LockedItemCollection GetJobVariableLockStatus(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, Galtarix.Connector.TotalAgility.CaptureDocumentService.JobIdentity jobIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ForceUnlockItem", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ForceUnloc" +
            "kItemResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ForceUnlockItemCusto" +
            "mExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        void ForceUnlockItem(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, Galtarix.Connector.TotalAgility.CaptureDocumentService.LockedItemIdentity identity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFile", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFil" +
            "eResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetDocumentFileCustom" +
            "ExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common" +
            ".ErrorHandling")]
        System.IO.Stream GetDocumentFile(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, string fileType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentType", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDo" +
            "cumentTypeResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        void UpdateDocumentType(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MergeDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MergeDoc" +
            "umentsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/MergeDocumentsCustomE" +
            "xceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        void MergeDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection documentIds);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectDocum" +
            "entsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectDocumentsCustomE" +
            "xceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Err" +
            "orHandling")]
        void RejectDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection documentIds, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string reason);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UnrejectDocuments", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UnrejectDo" +
            "cumentsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UnrejectDocumentsCus" +
            "tomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common." +
            "ErrorHandling")]
        void UnrejectDocuments(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection documentIds, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithConfi" +
            "dence", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithConfid" +
            "enceResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithCo" +
            "nfidenceCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integr" +
            "ation.Common.ErrorHandling")]
        void UpdateDocumentTypeWithConfidence(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity, double confidenceLevel);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithConfi" +
            "dence2", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithConfid" +
            "ence2Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentTypeWithCo" +
            "nfidence2CustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integr" +
            "ation.Common.ErrorHandling")]
        void UpdateDocumentTypeWithConfidence2(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity, double confidenceLevel, bool classificationConfident);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocumentFieldValues", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocum" +
            "entFieldValuesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocumentFieldValu" +
            "esCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        void CopyDocumentFieldValues(string sessionId, string sourceDocumentId, string targetDocumentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocumentAndClassify" +
            "", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocumentAndClassifyResp" +
            "onse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SplitDocumentAndClassifyCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentIdentityCollection SplitDocumentAndClassify(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.ReportingData reportingData, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.SplitDocumentInfoCollection splitDocumentInfoCollection);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentsProcessin" +
            "gCompleted", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentsProces" +
            "singCompletedResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UpdateDocumentsProcessingComp" +
            "letedCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integratio" +
            "n.Common.ErrorHandling")]
        void UpdateDocumentsProcessingCompleted(string sessionId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection documentIds);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectDocume" +
            "ntResponse")]
        void RejectDocument(string sessionId, string documentId, string reason);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocument", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocume" +
            "ntResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/CopyDocumentCustomExc" +
            "eptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.Erro" +
            "rHandling")]
        string CopyDocument(string sessionId, string sourceDocumentId, string targetDocumentId, Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection fieldNames, short copyDocumentOptions);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectPages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/RejectPages" +
            "Response")]
        void RejectPages(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageIndexCollection pageIndexes, string reason);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UnrejectPages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/UnrejectPage" +
            "sResponse")]
        void UnrejectPages(string sessionId, string documentId, Galtarix.Connector.TotalAgility.CaptureDocumentService.PageIndexCollection pageIndexes);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetRejectedPages", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/GetReject" +
            "edPagesResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.RejectedPages GetRejectedPages(string sessionId, string documentId);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SavePageImage", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/SavePageIm" +
            "ageResponse")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.PageImageData SavePageImage(string sessionId, string batchId, byte[] data, string mimeType);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateAllDocumentFields", ReplyAction="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/Valida" +
            "teAllDocumentFieldsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CustomExceptionDetail), Action="http://www.galtarix.com/agility/services/sdk/ICaptureDocumentService/ValidateAllDocumentFie" +
            "ldsCustomExceptionDetailFault", Name="CustomExceptionDetail", Namespace="http://schemas.datacontract.org/2004/07/Agility.Server.Integration" +
            ".Common.ErrorHandling")]
        Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidationResultCollection ValidateAllDocumentFields(string sessionId, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentTypeIdentity documentTypeIdentity, Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField2Collection documentFields, Galtarix.Connector.TotalAgility.CaptureDocumentService.DocumentSystemProperties documentSystemProperties);
    }
}
