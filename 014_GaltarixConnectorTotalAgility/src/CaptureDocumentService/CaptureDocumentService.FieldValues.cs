namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomExceptionDetail))]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentFieldValue", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Drawing.Size))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(string[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.ServiceModel.ExceptionDetail))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Validator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpressionValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldRegularExpressionCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldRegularExpression))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpression2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpressionIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItem))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderStandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ReportingData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentFieldValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderFieldValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderFieldValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Folder))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldContainer))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Document))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BarcodeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DeletionResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageIndexCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentDataInputCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSourceFile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RowIndexCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Formatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormattingResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ReviewValidationResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationResultCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SearchQuery))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SearchResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseFieldMappingCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseFieldMapping))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyRecordItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyRecordItem))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSortResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativesCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternatives2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableFieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RejectedPages))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResultCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResult))]
    public class DocumentFieldValue : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private object ValueField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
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

    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.CollectionDataContractAttribute(Name="FolderFieldValueCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="FolderFieldValue")]
    public class FolderFieldValueCollection : global::System.Collections.Generic.List<FolderFieldValue> {
    }

    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldValueCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomExceptionDetail))]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="FolderFieldValue", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(global::System.Drawing.Size))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(string[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(global::System.ServiceModel.ExceptionDetail))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Validator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpressionValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldRegularExpressionCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldRegularExpression))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpression2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpressionIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DateValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(StandardValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItem))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(TableField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureFieldCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItemCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderStandardValidator))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ReportingData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentFieldValueCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentFieldValue))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderFieldValueCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Folder))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldContainer))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldDataCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Document))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BarcodeCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DeletionResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentImage))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageIndexCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentDataInputCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageDataCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSourceFile))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RowIndexCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Formatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FormattingResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ReviewValidationResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldValue))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationResultCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SearchQuery))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SearchResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseFieldMappingCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseFieldMapping))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyRecordItemCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyRecordItem))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSortResult))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummaryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummary))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativeCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativesCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternatives2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(TableFieldIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RejectedPages))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSystemProperties))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSystemProperties))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResultCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResult))]
    public class FolderFieldValue : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private object ValueField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName) {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
