namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeField", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleValidatorInput))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldData))]
    [System.Runtime.Serialization.KnownType(typeof(System.Drawing.Size))]
    [System.Runtime.Serialization.KnownType(typeof(string[]))]
    [System.Runtime.Serialization.KnownType(typeof(System.ServiceModel.ExceptionDetail))]
    [System.Runtime.Serialization.KnownType(typeof(Validator))]
    [System.Runtime.Serialization.KnownType(typeof(ValidatorIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpressionValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FieldRegularExpressionCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldRegularExpression))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpression2))]
    [System.Runtime.Serialization.KnownType(typeof(RegularExpressionIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FormatterIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(StandardValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownType(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternative2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(CaptureField))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyRecordItem))]
    [System.Runtime.Serialization.KnownType(typeof(LookupItem))]
    [System.Runtime.Serialization.KnownType(typeof(LookupIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(TableField))]
    [System.Runtime.Serialization.KnownType(typeof(CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownType(typeof(LookupItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderStandardValidator))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(ValidationResult))]
    [System.Runtime.Serialization.KnownType(typeof(ReportingData))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(FolderFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(Folder))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldContainer))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldDataCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableField))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentCollection))]
    [System.Runtime.Serialization.KnownType(typeof(Document))]
    [System.Runtime.Serialization.KnownType(typeof(BarcodeCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DeletionResult))]
    [System.Runtime.Serialization.KnownType(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownType(typeof(PageIndexCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentDataInputCollection))]
    [System.Runtime.Serialization.KnownType(typeof(PageDataCollection))]
    [System.Runtime.Serialization.KnownType(typeof(PageData))]
    [System.Runtime.Serialization.KnownType(typeof(PageImageData))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSourceFile))]
    [System.Runtime.Serialization.KnownType(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(RowIndexCollection))]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.KnownType(typeof(PageData2))]
    [System.Runtime.Serialization.KnownType(typeof(FieldFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(Formatter))]
    [System.Runtime.Serialization.KnownType(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(AmountFormatter))]
    [System.Runtime.Serialization.KnownType(typeof(ResourceIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(FormattingResult))]
    [System.Runtime.Serialization.KnownType(typeof(ReviewValidationResult))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldValue))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeFieldValueCollection))]
    [System.Runtime.Serialization.KnownType(typeof(ValidationResultCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(SearchQuery))]
    [System.Runtime.Serialization.KnownType(typeof(SearchResult))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseFieldMappingCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseFieldMapping))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyDatabaseField))]
    [System.Runtime.Serialization.KnownType(typeof(FuzzyRecordItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSortResult))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSummaryCollection))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSummary))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternativeCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternative))]
    [System.Runtime.Serialization.KnownType(typeof(FieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(FieldIdentityCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternativesCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldAlternatives2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(TableFieldIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(LockedItemCollection))]
    [System.Runtime.Serialization.KnownType(typeof(LockedItemIdentity))]
    [System.Runtime.Serialization.KnownType(typeof(SplitDocumentInfoCollection))]
    [System.Runtime.Serialization.KnownType(typeof(RejectedPages))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeField2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeField2))]
    [System.Runtime.Serialization.KnownType(typeof(FieldSystemProperties))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableCell2Collection))]
    [System.Runtime.Serialization.KnownType(typeof(RuntimeTableCell2))]
    [System.Runtime.Serialization.KnownType(typeof(DocumentSystemProperties))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidationResultCollection))]
    [System.Runtime.Serialization.KnownType(typeof(FieldValidationResult))]
    [System.Runtime.Serialization.KnownType(typeof(CustomExceptionDetail))]
    [System.Runtime.Serialization.KnownType(typeof(PageData2Collection))]
    [System.SerializableAttribute()]
    public class RuntimeField : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private int TableRowField;
        
        private int TableColumnField;
        
        private object ValueField;
        
        private string NameField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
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
        public int TableRow {
            get {
                return this.TableRowField;
            }
            set {
                if ((this.TableRowField.Equals(value) != true)) {
                    this.TableRowField = value;
                    this.RaisePropertyChanged("TableRow");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int TableColumn {
            get {
                return this.TableColumnField;
            }
            set {
                if ((this.TableColumnField.Equals(value) != true)) {
                    this.TableColumnField = value;
                    this.RaisePropertyChanged("TableColumn");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChanged2, value)));
                    PropertyChanged1 = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                }
                    while ((PropertyChanged1 != PropertyChanged2));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChanged2, value)));
                    PropertyChanged1 = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                }
                    while ((PropertyChanged1 != PropertyChanged2));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
