namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RejectedPages", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class RejectedPages : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool HasRejectedPageField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private PageIndexCollection PageIndexesField;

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
        public bool HasRejectedPage {
            get {
                return this.HasRejectedPageField;
            }
            set {
                if ((this.HasRejectedPageField.Equals(value) != true)) {
                    this.HasRejectedPageField = value;
                    this.RaisePropertyChanged("HasRejectedPage");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public PageIndexCollection PageIndexes {
            get {
                return this.PageIndexesField;
            }
            set {
                if ((object.ReferenceEquals(this.PageIndexesField, value) != true)) {
                    this.PageIndexesField = value;
                    this.RaisePropertyChanged("PageIndexes");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="RuntimeField2Collection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="RuntimeField2")]
    public class RuntimeField2Collection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField2> {
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Drawing.Size))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(string[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DeletionResult))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentFieldValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentFieldValue))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseFieldMappingCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableFieldIdentity))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomExceptionDetail))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RejectedPages))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResultCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResult))]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeField2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class RuntimeField2 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private object ValueField;
        
        private string NameField;
        
        private FieldSystemProperties SystemPropertiesField;
        
        private RuntimeTableCell2Collection TableCellsField;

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
        public string Id {
            get {
                return this.IdField;
            }
            set {
                if ((object.ReferenceEquals(this.IdField, value) != true)) {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string Name {
            get {
                return this.NameField;
            }
            set {
                if ((object.ReferenceEquals(this.NameField, value) != true)) {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public FieldSystemProperties SystemProperties {
            get {
                return this.SystemPropertiesField;
            }
            set {
                if ((object.ReferenceEquals(this.SystemPropertiesField, value) != true)) {
                    this.SystemPropertiesField = value;
                    this.RaisePropertyChanged("SystemProperties");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public RuntimeTableCell2Collection TableCells {
            get {
                return this.TableCellsField;
            }
            set {
                if ((object.ReferenceEquals(this.TableCellsField, value) != true)) {
                    this.TableCellsField = value;
                    this.RaisePropertyChanged("TableCells");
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

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FieldSystemProperties", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class FieldSystemProperties : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private double ConfidenceField;
        
        private string ErrorDescriptionField;
        
        private bool ExtractionConfidentField;
        
        private bool ReviewForcedValidField;
        
        private string ReviewForcedValidDescriptionField;
        
        private bool ValidField;
        
        private bool VerifiedField;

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
        public double Confidence {
            get {
                return this.ConfidenceField;
            }
            set {
                if ((this.ConfidenceField.Equals(value) != true)) {
                    this.ConfidenceField = value;
                    this.RaisePropertyChanged("Confidence");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ErrorDescription {
            get {
                return this.ErrorDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorDescriptionField, value) != true)) {
                    this.ErrorDescriptionField = value;
                    this.RaisePropertyChanged("ErrorDescription");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool ExtractionConfident {
            get {
                return this.ExtractionConfidentField;
            }
            set {
                if ((this.ExtractionConfidentField.Equals(value) != true)) {
                    this.ExtractionConfidentField = value;
                    this.RaisePropertyChanged("ExtractionConfident");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool ReviewForcedValid {
            get {
                return this.ReviewForcedValidField;
            }
            set {
                if ((this.ReviewForcedValidField.Equals(value) != true)) {
                    this.ReviewForcedValidField = value;
                    this.RaisePropertyChanged("ReviewForcedValid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ReviewForcedValidDescription {
            get {
                return this.ReviewForcedValidDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ReviewForcedValidDescriptionField, value) != true)) {
                    this.ReviewForcedValidDescriptionField = value;
                    this.RaisePropertyChanged("ReviewForcedValidDescription");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool Valid {
            get {
                return this.ValidField;
            }
            set {
                if ((this.ValidField.Equals(value) != true)) {
                    this.ValidField = value;
                    this.RaisePropertyChanged("Valid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool Verified {
            get {
                return this.VerifiedField;
            }
            set {
                if ((this.VerifiedField.Equals(value) != true)) {
                    this.VerifiedField = value;
                    this.RaisePropertyChanged("Verified");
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="RuntimeTableCell2Collection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="RuntimeTableCell2")]
    public class RuntimeTableCell2Collection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeTableCell2> {
    }
}
