namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    using System.Runtime.Serialization;
    using System;

    [System.SerializableAttribute()]
    [KnownType(typeof(RuntimeField2Collection))]
    [KnownType(typeof(RowIndexCollection))]
    [KnownType(typeof(CategoryIdentity))]
    [KnownType(typeof(DocumentIdentityCollection))]
    [KnownType(typeof(DocumentSourceFile))]
    [KnownType(typeof(PageImageData))]
    [KnownType(typeof(FieldValidationResult))]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name = "CustomExceptionDetail", Namespace = "http://schemas.datacontract.org/2004/07/Agility.Server.Integration.Common.ErrorHandling")]
    [KnownType(typeof(System.Drawing.Size))]
    [KnownType(typeof(string[]))]
    [KnownType(typeof(System.ServiceModel.ExceptionDetail))]
    [KnownType(typeof(Validator))]
    [KnownType(typeof(ValidatorIdentity))]
    [KnownType(typeof(BusinessRuleFieldValidator))]
    [KnownType(typeof(FieldValidator))]
    [KnownType(typeof(RegularExpressionValidator))]
    [KnownType(typeof(FieldRegularExpressionCollection))]
    [KnownType(typeof(FieldRegularExpression))]
    [KnownType(typeof(RegularExpression2))]
    [KnownType(typeof(RegularExpressionIdentity))]
    [KnownType(typeof(DateValidator))]
    [KnownType(typeof(FormatterIdentity))]
    [KnownType(typeof(StandardValidator))]
    [KnownType(typeof(BusinessRuleDocumentValidator))]
    [KnownType(typeof(DocumentValidator))]
    [KnownType(typeof(FolderValidator))]
    [KnownType(typeof(BusinessRuleFolderValidator))]
    [KnownType(typeof(BusinessRuleIdentity))]
    [KnownType(typeof(BusinessRuleValidatorInputCollection))]
    [KnownType(typeof(BusinessRuleValidatorInput))]
    [KnownType(typeof(CaptureField))]
    [KnownType(typeof(FieldIdentity))]
    [KnownType(typeof(LookupItem))]
    [KnownType(typeof(LookupIdentity))]
    [KnownType(typeof(TableField))]
    [KnownType(typeof(CaptureFieldCollection))]
    [KnownType(typeof(LookupItemCollection))]
    [KnownType(typeof(FolderStandardValidator))]
    [KnownType(typeof(DocumentTypeIdentity))]
    [KnownType(typeof(ValidationResult))]
    [KnownType(typeof(ReportingData))]
    [KnownType(typeof(RuntimeFieldIdentityCollection))]
    [KnownType(typeof(RuntimeFieldIdentity))]
    [KnownType(typeof(DocumentFieldValueCollection))]
    [KnownType(typeof(DocumentFieldValue))]
    [KnownType(typeof(FolderFieldValueCollection))]
    [KnownType(typeof(FolderFieldValue))]
    [KnownType(typeof(Folder))]
    [KnownType(typeof(RuntimeFieldContainer))]
    [KnownType(typeof(RuntimeFieldDataCollection))]
    [KnownType(typeof(RuntimeFieldData))]
    [KnownType(typeof(RuntimeField))]
    [KnownType(typeof(RuntimeTableField))]
    [KnownType(typeof(DocumentCollection))]
    [KnownType(typeof(Document))]
    [KnownType(typeof(BarcodeCollection))]
    [KnownType(typeof(FolderCollection))]
    [KnownType(typeof(FolderTypeIdentity))]
    [KnownType(typeof(RuntimeFieldCollection))]
    [KnownType(typeof(DeletionResult))]
    [KnownType(typeof(StringCollection))]
    [KnownType(typeof(DocumentImage))]
    [KnownType(typeof(PageIndexCollection))]
    [KnownType(typeof(DocumentIdentity))]
    [KnownType(typeof(DocumentDataInputCollection))]
    [KnownType(typeof(PageDataCollection))]
    [KnownType(typeof(PageData))]
    [KnownType(typeof(PageData2Collection))]
    [KnownType(typeof(PageData2))]
    [KnownType(typeof(FieldFormatter))]
    [KnownType(typeof(Formatter))]
    [KnownType(typeof(DateFormatter))]
    [KnownType(typeof(PercentageFormatter))]
    [KnownType(typeof(BusinessRuleFormatter))]
    [KnownType(typeof(AmountFormatter))]
    [KnownType(typeof(ResourceIdentity))]
    [KnownType(typeof(FormattingResult))]
    [KnownType(typeof(ReviewValidationResult))]
    [KnownType(typeof(RuntimeFieldValue))]
    [KnownType(typeof(RuntimeFieldValueCollection))]
    [KnownType(typeof(ValidationResultCollection))]
    [KnownType(typeof(FuzzyDatabaseIdentity))]
    [KnownType(typeof(SearchQuery))]
    [KnownType(typeof(SearchResult))]
    [KnownType(typeof(FuzzyDatabaseFieldMappingCollection))]
    [KnownType(typeof(FuzzyDatabaseFieldMapping))]
    [KnownType(typeof(FuzzyDatabaseField))]
    [KnownType(typeof(FuzzyRecordItemCollection))]
    [KnownType(typeof(FuzzyRecordItem))]
    [KnownType(typeof(DocumentSortResult))]
    [KnownType(typeof(DocumentSummaryCollection))]
    [KnownType(typeof(DocumentSummary))]
    [KnownType(typeof(FieldAlternativeCollection))]
    [KnownType(typeof(FieldAlternative))]
    [KnownType(typeof(FieldAlternative2Collection))]
    [KnownType(typeof(FieldIdentityCollection))]
    [KnownType(typeof(FieldAlternativesCollection))]
    [KnownType(typeof(FieldAlternatives2Collection))]
    [KnownType(typeof(TableFieldIdentity))]
    [KnownType(typeof(JobIdentity))]
    [KnownType(typeof(LockedItemCollection))]
    [KnownType(typeof(LockedItemIdentity))]
    [KnownType(typeof(SplitDocumentInfoCollection))]
    [KnownType(typeof(RejectedPages))]
    [KnownType(typeof(RuntimeField2))]
    [KnownType(typeof(FieldSystemProperties))]
    [KnownType(typeof(RuntimeTableCell2Collection))]
    [KnownType(typeof(RuntimeTableCell2))]
    [KnownType(typeof(DocumentSystemProperties))]
    [KnownType(typeof(FieldValidationResultCollection))]
    public class CustomExceptionDetail : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private object CustomDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private System.ServiceModel.ExceptionDetail ExceptionDetailField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public object CustomData {
            get {
                return this.CustomDataField;
            }
            set {
                if ((object.ReferenceEquals(this.CustomDataField, value) != true)) {
                    this.CustomDataField = value;
                    this.RaisePropertyChanged("CustomData");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute()]
        public System.ServiceModel.ExceptionDetail ExceptionDetail {
            get {
                return this.ExceptionDetailField;
            }
            set {
                if ((object.ReferenceEquals(this.ExceptionDetailField, value) != true)) {
                    this.ExceptionDetailField = value;
                    this.RaisePropertyChanged("ExceptionDetail");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
