namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeTableCell2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(System.Drawing.Size))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentDataInputCollection))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DeletionResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentImage))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageIndexCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSortResult))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternative2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternativesCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAlternatives2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableFieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LockedItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SplitDocumentInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RejectedPages))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableCell2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentSystemProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResultCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidationResult))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CustomExceptionDetail))]
    public partial class RuntimeTableCell2 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private int ColumnField;
        
        private int RowField;
        
        private object ValueField;
        
        private FieldSystemProperties SystemPropertiesField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedEvent;
        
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
        public int Column {
            get {
                return this.ColumnField;
            }
            set {
                if ((this.ColumnField.Equals(value) != true)) {
                    this.ColumnField = value;
                    this.RaisePropertyChanged("Column");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int Row {
            get {
                return this.RowField;
            }
            set {
                if ((this.RowField.Equals(value) != true)) {
                    this.RowField = value;
                    this.RaisePropertyChanged("Row");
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedEvent;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentSystemProperties", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentSystemProperties : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private bool ClassificationConfidentField;
        
        private string ErrorDescriptionField;
        
        private string InstanceIdField;
        
        private bool IsReadOnlyField;
        
        private short MimeTypeField;
        
        private string NameField;
        
        private int NoOfPagesField;
        
        private string OnlineLearningCommentsField;
        
        private short OnlineLearningOptionsField;
        
        private string ParentIdField;
        
        private bool RejectedField;
        
        private string RejectedReasonField;
        
        private bool ReviewForcedValidField;
        
        private bool ReviewValidField;
        
        private string TypeIdField;
        
        private bool ValidField;
        
        private bool VerifiedField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedEvent;
        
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
        public bool ClassificationConfident {
            get {
                return this.ClassificationConfidentField;
            }
            set {
                if ((this.ClassificationConfidentField.Equals(value) != true)) {
                    this.ClassificationConfidentField = value;
                    this.RaisePropertyChanged("ClassificationConfident");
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
        public string InstanceId {
            get {
                return this.InstanceIdField;
            }
            set {
                if ((object.ReferenceEquals(this.InstanceIdField, value) != true)) {
                    this.InstanceIdField = value;
                    this.RaisePropertyChanged("InstanceId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool IsReadOnly {
            get {
                return this.IsReadOnlyField;
            }
            set {
                if ((this.IsReadOnlyField.Equals(value) != true)) {
                    this.IsReadOnlyField = value;
                    this.RaisePropertyChanged("IsReadOnly");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short MimeType {
            get {
                return this.MimeTypeField;
            }
            set {
                if ((this.MimeTypeField.Equals(value) != true)) {
                    this.MimeTypeField = value;
                    this.RaisePropertyChanged("MimeType");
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int NoOfPages {
            get {
                return this.NoOfPagesField;
            }
            set {
                if ((this.NoOfPagesField.Equals(value) != true)) {
                    this.NoOfPagesField = value;
                    this.RaisePropertyChanged("NoOfPages");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string OnlineLearningComments {
            get {
                return this.OnlineLearningCommentsField;
            }
            set {
                if ((object.ReferenceEquals(this.OnlineLearningCommentsField, value) != true)) {
                    this.OnlineLearningCommentsField = value;
                    this.RaisePropertyChanged("OnlineLearningComments");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short OnlineLearningOptions {
            get {
                return this.OnlineLearningOptionsField;
            }
            set {
                if ((this.OnlineLearningOptionsField.Equals(value) != true)) {
                    this.OnlineLearningOptionsField = value;
                    this.RaisePropertyChanged("OnlineLearningOptions");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ParentId {
            get {
                return this.ParentIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ParentIdField, value) != true)) {
                    this.ParentIdField = value;
                    this.RaisePropertyChanged("ParentId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool Rejected {
            get {
                return this.RejectedField;
            }
            set {
                if ((this.RejectedField.Equals(value) != true)) {
                    this.RejectedField = value;
                    this.RaisePropertyChanged("Rejected");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string RejectedReason {
            get {
                return this.RejectedReasonField;
            }
            set {
                if ((object.ReferenceEquals(this.RejectedReasonField, value) != true)) {
                    this.RejectedReasonField = value;
                    this.RaisePropertyChanged("RejectedReason");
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
        public bool ReviewValid {
            get {
                return this.ReviewValidField;
            }
            set {
                if ((this.ReviewValidField.Equals(value) != true)) {
                    this.ReviewValidField = value;
                    this.RaisePropertyChanged("ReviewValid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string TypeId {
            get {
                return this.TypeIdField;
            }
            set {
                if ((object.ReferenceEquals(this.TypeIdField, value) != true)) {
                    this.TypeIdField = value;
                    this.RaisePropertyChanged("TypeId");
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedEvent;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="FieldValidationResultCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="FieldValidationResult")]
    public partial class FieldValidationResultCollection : System.Collections.Generic.List<FieldValidationResult> {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FieldValidationResult", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldValidationResult : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string FieldIdField;
        
        private string FieldNameField;
        
        private string FieldValueField;
        
        private string ErrorMessageField;
        
        private bool IsValidField;
        
        private int TableRowField;
        
        private int TableColumnField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedEvent;
        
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
        public string FieldId {
            get {
                return this.FieldIdField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldIdField, value) != true)) {
                    this.FieldIdField = value;
                    this.RaisePropertyChanged("FieldId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string FieldName {
            get {
                return this.FieldNameField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldNameField, value) != true)) {
                    this.FieldNameField = value;
                    this.RaisePropertyChanged("FieldName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string FieldValue {
            get {
                return this.FieldValueField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldValueField, value) != true)) {
                    this.FieldValueField = value;
                    this.RaisePropertyChanged("FieldValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string ErrorMessage {
            get {
                return this.ErrorMessageField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorMessageField, value) != true)) {
                    this.ErrorMessageField = value;
                    this.RaisePropertyChanged("ErrorMessage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool IsValid {
            get {
                return this.IsValidField;
            }
            set {
                if ((this.IsValidField.Equals(value) != true)) {
                    this.IsValidField = value;
                    this.RaisePropertyChanged("IsValid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal2;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedEventLocal3;
                do {
                    PropertyChangedEventLocal2 = PropertyChangedEventLocal;
                    PropertyChangedEventLocal3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedEventLocal2, value)));
                    PropertyChangedEventLocal = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, PropertyChangedEventLocal3, PropertyChangedEventLocal2);
                }
                    while ((PropertyChangedEventLocal != PropertyChangedEventLocal2));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedEvent;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
