#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using FieldFormatter = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter;
    using FieldValidator = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator;
    using FuzzyDatabaseIdentity = Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity;
    using PdfGenerationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity;
    using ScanVrsProfile = Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile;
    using SeparationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity;
    using Validator = Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator;
    
    [System.Runtime.Serialization.DataContractAttribute(Name="SimpleField", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(double[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeXmlCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeXml))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatterIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItem))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Validator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderStandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureForms))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabase))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAttributeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanVrsProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanVrsProfile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SeparationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PdfGenerationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Formatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterSummary))]
    public partial class SimpleField : Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureField
    {
        
        private object DefaultValueField;
        
        private LookupItemCollection ChoiceItemsField;
        
        private LookupIdentity LookupField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public object DefaultValue
        {
            get
            {
                return this.DefaultValueField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DefaultValueField, value) != true))
                {
                    this.DefaultValueField = value;
                    this.RaisePropertyChanged("DefaultValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public LookupItemCollection ChoiceItems
        {
            get
            {
                return this.ChoiceItemsField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ChoiceItemsField, value) != true))
                {
                    this.ChoiceItemsField = value;
                    this.RaisePropertyChanged("ChoiceItems");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public LookupIdentity Lookup
        {
            get
            {
                return this.LookupField;
            }
            set
            {
                if ((object.ReferenceEquals(this.LookupField, value) != true))
                {
                    this.LookupField = value;
                    this.RaisePropertyChanged("Lookup");
                }
            }
        }
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="TableField", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public partial class TableField : Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureField
    {
        
        private CaptureFieldCollection FieldColumnsField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public CaptureFieldCollection FieldColumns
        {
            get
            {
                return this.FieldColumnsField;
            }
            set
            {
                if ((object.ReferenceEquals(this.FieldColumnsField, value) != true))
                {
                    this.FieldColumnsField = value;
                    this.RaisePropertyChanged("FieldColumns");
                }
            }
        }
    }
    
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ValidatorIdentityCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ValidatorIdentity")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public partial class ValidatorIdentityCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureConfigurationService.ValidatorIdentity> {
    }
    
    [System.Runtime.Serialization.DataContractAttribute(Name="ValidatorIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public partial class ValidatorIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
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
    
    [System.Runtime.Serialization.DataContractAttribute(Name="LookupIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public partial class LookupIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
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
    
    [System.Runtime.Serialization.DataContractAttribute(Name="LookupItem", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatterIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SimpleField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LookupItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Validator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleValidatorInput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderStandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureForms))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderTypeSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabase))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentGroupIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldAttributeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanVrsProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanVrsProfile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SeparationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PdfGenerationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Formatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FormatterSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(double[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ClassificationGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeXmlCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeXml))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentTypeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidatorIdentityCollection))]
    public partial class LookupItem : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private LookupIdentity IdentityField;
        
        private object DisplayMemberField;
        
        private object ValueMemberField;
        
        private bool IsInputPromptField;
        
        private bool IsDefaultValueField;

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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="LookupItemCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="LookupItem")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public partial class LookupItemCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureConfigurationService.LookupItem> {
    }
}

#pragma warning restore 1591
