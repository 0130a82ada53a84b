namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="LookupItem", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageIndexCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSourceFile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentDataInputCollection))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BarcodeCollection))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DeletionResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomExceptionDetail))]
    public class LookupItem : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private LookupIdentity IdentityField;
        
        private object DisplayMemberField;
        
        private object ValueMemberField;
        
        private bool IsInputPromptField;
        
        private bool IsDefaultValueField;
        
        private bool IsInheritedField;
        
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
        public LookupIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public object DisplayMember {
            get {
                return this.DisplayMemberField;
            }
            set {
                if ((object.ReferenceEquals(this.DisplayMemberField, value) != true)) {
                    this.DisplayMemberField = value;
                    this.RaisePropertyChanged("DisplayMember");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public object ValueMember {
            get {
                return this.ValueMemberField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueMemberField, value) != true)) {
                    this.ValueMemberField = value;
                    this.RaisePropertyChanged("ValueMember");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public bool IsInputPrompt {
            get {
                return this.IsInputPromptField;
            }
            set {
                if ((this.IsInputPromptField.Equals(value) != true)) {
                    this.IsInputPromptField = value;
                    this.RaisePropertyChanged("IsInputPrompt");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool IsDefaultValue {
            get {
                return this.IsDefaultValueField;
            }
            set {
                if ((this.IsDefaultValueField.Equals(value) != true)) {
                    this.IsDefaultValueField = value;
                    this.RaisePropertyChanged("IsDefaultValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public bool IsInherited {
            get {
                return this.IsInheritedField;
            }
            set {
                if ((this.IsInheritedField.Equals(value) != true)) {
                    this.IsInheritedField = value;
                    this.RaisePropertyChanged("IsInherited");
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="LookupIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class LookupIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TableField", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class TableField : CaptureField {
        
        private CaptureFieldCollection FieldColumnsField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public CaptureFieldCollection FieldColumns {
            get {
                return this.FieldColumnsField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldColumnsField, value) != true)) {
                    this.FieldColumnsField = value;
                    this.RaisePropertyChanged("FieldColumns");
                }
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="CaptureFieldCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="CaptureField")]
    [System.SerializableAttribute()]
    public class CaptureFieldCollection : System.Collections.Generic.List<CaptureField> {
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="LookupItemCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="LookupItem")]
    [System.SerializableAttribute()]
    public class LookupItemCollection : System.Collections.Generic.List<LookupItem> {
    }
}
