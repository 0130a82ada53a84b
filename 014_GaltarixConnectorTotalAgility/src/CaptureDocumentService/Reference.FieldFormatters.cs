namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FieldFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public partial class FieldFormatter : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private FormatterIdentity IdentityField;
        
        private Formatter FormatterField;
        
        private CategoryIdentity CategoryField;
        
        private System.DateTime LastModifiedDateField;
        
        private ResourceIdentity LastModifiedUserField;
        
        private short FormatterTypeField;
        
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
        public FormatterIdentity Identity {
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
        public Formatter Formatter {
            get {
                return this.FormatterField;
            }
            set {
                if ((object.ReferenceEquals(this.FormatterField, value) != true)) {
                    this.FormatterField = value;
                    this.RaisePropertyChanged("Formatter");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public CategoryIdentity Category {
            get {
                return this.CategoryField;
            }
            set {
                if ((object.ReferenceEquals(this.CategoryField, value) != true)) {
                    this.CategoryField = value;
                    this.RaisePropertyChanged("Category");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public System.DateTime LastModifiedDate {
            get {
                return this.LastModifiedDateField;
            }
            set {
                if ((this.LastModifiedDateField.Equals(value) != true)) {
                    this.LastModifiedDateField = value;
                    this.RaisePropertyChanged("LastModifiedDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public ResourceIdentity LastModifiedUser {
            get {
                return this.LastModifiedUserField;
            }
            set {
                if ((object.ReferenceEquals(this.LastModifiedUserField, value) != true)) {
                    this.LastModifiedUserField = value;
                    this.RaisePropertyChanged("LastModifiedUser");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public short FormatterType {
            get {
                return this.FormatterTypeField;
            }
            set {
                if ((this.FormatterTypeField.Equals(value) != true)) {
                    this.FormatterTypeField = value;
                    this.RaisePropertyChanged("FormatterType");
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
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Formatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]    [System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class Formatter : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private bool AllowEmptyFieldField;
        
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
        public bool AllowEmptyField {
            get {
                return this.AllowEmptyFieldField;
            }
            set {
                if ((this.AllowEmptyFieldField.Equals(value) != true)) {
                    this.AllowEmptyFieldField = value;
                    this.RaisePropertyChanged("AllowEmptyField");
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
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="DateFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class DateFormatter : Formatter {
        
        private short MinYearField;
        
        private short MaxYearField;
        
        private short AmbiguousDateFormatSettingField;
        
        private StringCollection AmbiguousDateFormatsField;
        
        private short TwoDigitDateGreaterThanValueField;
        
        private string OutputDateFormatField;
        
        private string OutputDateDelimiterField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short MinYear {
            get {
                return this.MinYearField;
            }
            set {
                if ((this.MinYearField.Equals(value) != true)) {
                    this.MinYearField = value;
                    this.RaisePropertyChanged("MinYear");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short MaxYear {
            get {
                return this.MaxYearField;
            }
            set {
                if ((this.MaxYearField.Equals(value) != true)) {
                    this.MaxYearField = value;
                    this.RaisePropertyChanged("MaxYear");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short AmbiguousDateFormatSetting {
            get {
                return this.AmbiguousDateFormatSettingField;
            }
            set {
                if ((this.AmbiguousDateFormatSettingField.Equals(value) != true)) {
                    this.AmbiguousDateFormatSettingField = value;
                    this.RaisePropertyChanged("AmbiguousDateFormatSetting");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public StringCollection AmbiguousDateFormats {
            get {
                return this.AmbiguousDateFormatsField;
            }
            set {
                if ((object.ReferenceEquals(this.AmbiguousDateFormatsField, value) != true)) {
                    this.AmbiguousDateFormatsField = value;
                    this.RaisePropertyChanged("AmbiguousDateFormats");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short TwoDigitDateGreaterThanValue {
            get {
                return this.TwoDigitDateGreaterThanValueField;
            }
            set {
                if ((this.TwoDigitDateGreaterThanValueField.Equals(value) != true)) {
                    this.TwoDigitDateGreaterThanValueField = value;
                    this.RaisePropertyChanged("TwoDigitDateGreaterThanValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string OutputDateFormat {
            get {
                return this.OutputDateFormatField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputDateFormatField, value) != true)) {
                    this.OutputDateFormatField = value;
                    this.RaisePropertyChanged("OutputDateFormat");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public string OutputDateDelimiter {
            get {
                return this.OutputDateDelimiterField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputDateDelimiterField, value) != true)) {
                    this.OutputDateDelimiterField = value;
                    this.RaisePropertyChanged("OutputDateDelimiter");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PercentageFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class PercentageFormatter : Formatter {
        
        private short DecimalSymbolField;
        
        private short DecimalPlaceField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short DecimalSymbol {
            get {
                return this.DecimalSymbolField;
            }
            set {
                if ((this.DecimalSymbolField.Equals(value) != true)) {
                    this.DecimalSymbolField = value;
                    this.RaisePropertyChanged("DecimalSymbol");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short DecimalPlace {
            get {
                return this.DecimalPlaceField;
            }
            set {
                if ((this.DecimalPlaceField.Equals(value) != true)) {
                    this.DecimalPlaceField = value;
                    this.RaisePropertyChanged("DecimalPlace");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="BusinessRuleFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class BusinessRuleFormatter : Formatter {
        
        private BusinessRuleIdentity BusinessRulesField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public BusinessRuleIdentity BusinessRules {
            get {
                return this.BusinessRulesField;
            }
            set {
                if ((object.ReferenceEquals(this.BusinessRulesField, value) != true)) {
                    this.BusinessRulesField = value;
                    this.RaisePropertyChanged("BusinessRules");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="AmountFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public partial class AmountFormatter : Formatter {
        
        private bool AllowNegativeAmountsField;
        
        private bool RequireDecimalPointsField;
        
        private bool AllowThreeDecimalPlacesField;
        
        private short DecimalSymbolField;
        
        private short NoOfDecimalPlacesField;
        
        private StringCollection CurrenciesField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool AllowNegativeAmounts {
            get {
                return this.AllowNegativeAmountsField;
            }
            set {
                if ((this.AllowNegativeAmountsField.Equals(value) != true)) {
                    this.AllowNegativeAmountsField = value;
                    this.RaisePropertyChanged("AllowNegativeAmounts");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool RequireDecimalPoints {
            get {
                return this.RequireDecimalPointsField;
            }
            set {
                if ((this.RequireDecimalPointsField.Equals(value) != true)) {
                    this.RequireDecimalPointsField = value;
                    this.RaisePropertyChanged("RequireDecimalPoints");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool AllowThreeDecimalPlaces {
            get {
                return this.AllowThreeDecimalPlacesField;
            }
            set {
                if ((this.AllowThreeDecimalPlacesField.Equals(value) != true)) {
                    this.AllowThreeDecimalPlacesField = value;
                    this.RaisePropertyChanged("AllowThreeDecimalPlaces");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short DecimalSymbol {
            get {
                return this.DecimalSymbolField;
            }
            set {
                if ((this.DecimalSymbolField.Equals(value) != true)) {
                    this.DecimalSymbolField = value;
                    this.RaisePropertyChanged("DecimalSymbol");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short NoOfDecimalPlaces {
            get {
                return this.NoOfDecimalPlacesField;
            }
            set {
                if ((this.NoOfDecimalPlacesField.Equals(value) != true)) {
                    this.NoOfDecimalPlacesField = value;
                    this.RaisePropertyChanged("NoOfDecimalPlaces");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public StringCollection Currencies {
            get {
                return this.CurrenciesField;
            }
            set {
                if ((object.ReferenceEquals(this.CurrenciesField, value) != true)) {
                    this.CurrenciesField = value;
                    this.RaisePropertyChanged("Currencies");
                }
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ResourceIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public partial class ResourceIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
        private short ResourceTypeField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short ResourceType {
            get {
                return this.ResourceTypeField;
            }
            set {
                if ((this.ResourceTypeField.Equals(value) != true)) {
                    this.ResourceTypeField = value;
                    this.RaisePropertyChanged("ResourceType");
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
