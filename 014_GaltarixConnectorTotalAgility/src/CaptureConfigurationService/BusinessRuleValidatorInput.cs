namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using FieldFormatter = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter;
    using FieldValidator = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator;
    using FuzzyDatabaseIdentity = Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity;
    using PdfGenerationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity;
    using ScanVrsProfile = Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile;
    using SeparationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity;
    using Validator = Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator;
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="BusinessRuleValidatorInput", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FormatterSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FormatterSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(double[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeXmlCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeXml))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ValidatorIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ValidatorIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.LookupItem))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.LookupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.SimpleField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.LookupItemCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.TableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ResourceIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.UserService.ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.FieldValidatorCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.StandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpressionValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldRegularExpressionCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldRegularExpression))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpression2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpressionIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleValidatorInputCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderStandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.DocumentTypePdfSettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.CaptureForms))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderTypeSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FuzzyDatabaseCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FuzzyDatabase))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroup))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentGroupIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldGroupSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldAttributeCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.ScanVrsProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.Formatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.PercentageFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.DateFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.AmountFormatter))]
    public partial class BusinessRuleValidatorInput : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string BusinessRuleInputNameField;
        
        private object ValueField;
        
        private short TypeField;
        
        private bool IsInlineField;
        
        /// <remarks/>
        [System.ComponentModel.Browsable(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string BusinessRuleInputName {
            get {
                return this.BusinessRuleInputNameField;
            }
            set {
                if ((object.ReferenceEquals(this.BusinessRuleInputNameField, value) != true)) {
                    this.BusinessRuleInputNameField = value;
                    this.RaisePropertyChanged("BusinessRuleInputName");
                }
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short Type {
            get {
                return this.TypeField;
            }
            set {
                if ((this.TypeField.Equals(value) != true)) {
                    this.TypeField = value;
                    this.RaisePropertyChanged("Type");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public bool IsInline {
            get {
                return this.IsInlineField;
            }
            set {
                if ((this.IsInlineField.Equals(value) != true)) {
                    this.IsInlineField = value;
                    this.RaisePropertyChanged("IsInline");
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
