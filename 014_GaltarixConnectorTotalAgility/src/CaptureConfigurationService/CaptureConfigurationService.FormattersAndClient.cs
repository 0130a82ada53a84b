namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using FieldFormatter = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldFormatter;
    using FuzzyDatabaseIdentity = Galtarix.Connector.TotalAgility.CaptureDocumentService.FuzzyDatabaseIdentity;
    using PdfGenerationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.PdfGenerationProfileIdentity;
    using ScanVrsProfile = Galtarix.Connector.TotalAgility.ProcessService.ScanVrsProfile;
    using SeparationProfileIdentity = Galtarix.Connector.TotalAgility.ProcessService.SeparationProfileIdentity;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Formatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PercentageFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateFormatter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(AmountFormatter))]
    public class Formatter : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PercentageFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class PercentageFormatter : Formatter {
        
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="BusinessRuleFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class BusinessRuleFormatter : Formatter {
        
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="DateFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class DateFormatter : Formatter {
        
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="StringCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="string")]
    [System.SerializableAttribute()]
    public class StringCollection : System.Collections.Generic.List<string> {
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="AmountFormatter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class AmountFormatter : Formatter {
        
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
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="FormatterSummaryCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="FormatterSummary")]
    [System.SerializableAttribute()]
    public class FormatterSummaryCollection : System.Collections.Generic.List<FormatterSummary> {
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FormatterSummary", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class FormatterSummary : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private FieldFormatterIdentity IdentityField;
        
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
        public FieldFormatterIdentity Identity {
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
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class CaptureConfigurationServiceClient : System.ServiceModel.ClientBase<ICaptureConfigurationService>, ICaptureConfigurationService {
        
        public CaptureConfigurationServiceClient() {
        }
        
        public CaptureConfigurationServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CaptureConfigurationServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CaptureConfigurationServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CaptureConfigurationServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public DocumentTypeXmlCollection GetDocumentTypesAsXml(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            return base.Channel.GetDocumentTypesAsXml(sessionId, classificationGroupIdentity);
        }
        
        public DocumentTypeCollection GetDocumentTypes(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            return base.Channel.GetDocumentTypes(sessionId, classificationGroupIdentity);
        }
        
        public DocumentType GetDocumentType(string sessionId, DocumentTypeIdentity documentTypeIdentity) {
            return base.Channel.GetDocumentType(sessionId, documentTypeIdentity);
        }
        
        public string GetDocumentTypeAsXml(string sessionId, DocumentTypeIdentity documentTypeIdentity) {
            return base.Channel.GetDocumentTypeAsXml(sessionId, documentTypeIdentity);
        }
        
        public void SaveFolderType(string sessionId, FolderType folderType, short status) {
            base.Channel.SaveFolderType(sessionId, folderType, status);
        }
        
        public void LockFolderType(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            base.Channel.LockFolderType(sessionId, folderTypeIdentity);
        }
        
        public void UnlockFolderType(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            base.Channel.UnlockFolderType(sessionId, folderTypeIdentity);
        }
        
        public void ForceUnlockFolderType(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            base.Channel.ForceUnlockFolderType(sessionId, folderTypeIdentity);
        }
        
        public void DeleteFolderType(string sessionId, FolderTypeIdentity folderTypeIdentity, bool deletePreviousVersions) {
            base.Channel.DeleteFolderType(sessionId, folderTypeIdentity, deletePreviousVersions);
        }
        
        public FolderTypeSummaryCollection GetFolderTypes(string sessionId, FolderTypeFilter folderTypeFilter) {
            return base.Channel.GetFolderTypes(sessionId, folderTypeFilter);
        }
        
        public double[] GetFolderTypeVersions(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            return base.Channel.GetFolderTypeVersions(sessionId, folderTypeIdentity);
        }
        
        public FolderType GetFolderType(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            return base.Channel.GetFolderType(sessionId, folderTypeIdentity);
        }
        
        public FolderType GetFolderTypeConfiguration(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            return base.Channel.GetFolderTypeConfiguration(sessionId, folderTypeIdentity);
        }
        
        public string GetFolderTypeAsXml(string sessionId, FolderTypeIdentity folderTypeIdentity) {
            return base.Channel.GetFolderTypeAsXml(sessionId, folderTypeIdentity);
        }
        
        public void SaveDocumentGroup(string sessionId, DocumentGroup documentGroup, short status) {
            base.Channel.SaveDocumentGroup(sessionId, documentGroup, status);
        }
        
        public void LockDocumentGroup(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            base.Channel.LockDocumentGroup(sessionId, documentGroupIdentity);
        }
        
        public void UnlockDocumentGroup(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            base.Channel.UnlockDocumentGroup(sessionId, documentGroupIdentity);
        }
        
        public void ForceUnlockDocumentGroup(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            base.Channel.ForceUnlockDocumentGroup(sessionId, documentGroupIdentity);
        }
        
        public void DeleteDocumentGroup(string sessionId, DocumentGroupIdentity documentGroupIdentity, bool deletePreviousVersions) {
            base.Channel.DeleteDocumentGroup(sessionId, documentGroupIdentity, deletePreviousVersions);
        }
        
        public DocumentGroupSummaryCollection GetDocumentGroups(string sessionId, DocumentGroupFilter documentGroupFilter) {
            return base.Channel.GetDocumentGroups(sessionId, documentGroupFilter);
        }
        
        public double[] GetDocumentGroupVersions(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            return base.Channel.GetDocumentGroupVersions(sessionId, documentGroupIdentity);
        }
        
        public DocumentGroup GetDocumentGroup(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            return base.Channel.GetDocumentGroup(sessionId, documentGroupIdentity);
        }
        
        public DocumentGroup GetDocumentGroupConfiguration(string sessionId, DocumentGroupIdentity documentGroupIdentity) {
            return base.Channel.GetDocumentGroupConfiguration(sessionId, documentGroupIdentity);
        }
        
        public void SaveClassificationGroup(string sessionId, ClassificationGroup classificationGroup, short status) {
            base.Channel.SaveClassificationGroup(sessionId, classificationGroup, status);
        }
        
        public void LockClassificationGroup(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            base.Channel.LockClassificationGroup(sessionId, classificationGroupIdentity);
        }
        
        public void UnlockClassificationGroup(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            base.Channel.UnlockClassificationGroup(sessionId, classificationGroupIdentity);
        }
        
        public void ForceUnlockClassificationGroup(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            base.Channel.ForceUnlockClassificationGroup(sessionId, classificationGroupIdentity);
        }
        
        public void DeleteClassificationGroup(string sessionId, ClassificationGroupIdentity classificationGroupIdentity, bool deletePreviousVersions) {
            base.Channel.DeleteClassificationGroup(sessionId, classificationGroupIdentity, deletePreviousVersions);
        }
        
        public ClassificationGroupSummaryCollection GetClassificationGroups(string sessionId, ClassificationGroupFilter classificationGroupFilter) {
            return base.Channel.GetClassificationGroups(sessionId, classificationGroupFilter);
        }
        
        public double[] GetClassificationGroupVersions(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            return base.Channel.GetClassificationGroupVersions(sessionId, classificationGroupIdentity);
        }
        
        public ClassificationGroup GetClassificationGroup(string sessionId, ClassificationGroupIdentity classificationGroupIdentity) {
            return base.Channel.GetClassificationGroup(sessionId, classificationGroupIdentity);
        }
        
        public FieldGroupSummaryCollection GetDocumentTypeFieldGroups(string sessionId, DocumentTypeIdentity documentType) {
            return base.Channel.GetDocumentTypeFieldGroups(sessionId, documentType);
        }
        
        public FieldSummaryCollection GetDocumentTypeFields(string sessionId, DocumentTypeIdentity documentType, FieldGroupIdentity fieldGroup) {
            return base.Channel.GetDocumentTypeFields(sessionId, documentType, fieldGroup);
        }
        
        public FieldGroupSummaryCollection GetFolderTypeFieldGroups(string sessionId, FolderTypeIdentity folderType) {
            return base.Channel.GetFolderTypeFieldGroups(sessionId, folderType);
        }
        
        public FieldSummaryCollection GetFolderTypeFields(string sessionId, FolderTypeIdentity folderType, FieldGroupIdentity fieldGroup) {
            return base.Channel.GetFolderTypeFields(sessionId, folderType, fieldGroup);
        }
        
        public DocumentGroupIdentity GetDocumentGroupIdentity(string sessionId, DocumentTypeIdentity documentTypeIdentity) {
            return base.Channel.GetDocumentGroupIdentity(sessionId, documentTypeIdentity);
        }
        
        public FieldAttributeCollection GetDocumentTypeFieldAttributes(string sessionId) {
            return base.Channel.GetDocumentTypeFieldAttributes(sessionId);
        }
        
        public FieldAttributeCollection GetFolderTypeFieldAttributes(string sessionId) {
            return base.Channel.GetFolderTypeFieldAttributes(sessionId);
        }
        
        public bool IsScanVrsProfileInUse(string sessionId, ScanVrsProfileIdentity scanVrsProfile) {
            return base.Channel.IsScanVrsProfileInUse(sessionId, scanVrsProfile);
        }
        
        public ScanVrsProfile GetScanVrsProfile(string sessionId, ScanVrsProfileIdentity profileIdentity) {
            return base.Channel.GetScanVrsProfile(sessionId, profileIdentity);
        }
        
        public bool IsSeparationProfileInUse(string sessionId, SeparationProfileIdentity separationProfile) {
            return base.Channel.IsSeparationProfileInUse(sessionId, separationProfile);
        }
        
        public bool IsPdfGenerationProfileInUse(string sessionId, PdfGenerationProfileIdentity pdfGenerationProfile) {
            return base.Channel.IsPdfGenerationProfileInUse(sessionId, pdfGenerationProfile);
        }
        
        public DocumentGroupIdentityCollection GetDocumentGroupsWithOnlineLearningEnabled(string sessionId) {
            return base.Channel.GetDocumentGroupsWithOnlineLearningEnabled(sessionId);
        }
        
        public byte[] GetNewSamples(string sessionId, string onlineLearningFolderId) {
            return base.Channel.GetNewSamples(sessionId, onlineLearningFolderId);
        }
        
        public int AvailableNewSamples(string sessionId, string onlineLearningFolderId) {
            return base.Channel.AvailableNewSamples(sessionId, onlineLearningFolderId);
        }
        
        public void ResetNewSamples(string sessionId, string onlineLearningFolderId) {
            base.Channel.ResetNewSamples(sessionId, onlineLearningFolderId);
        }
        
        public FieldFormatterIdentity AddFieldFormatter(string sessionId, FieldFormatter fieldFormatter) {
            return base.Channel.AddFieldFormatter(sessionId, fieldFormatter);
        }
        
        public FieldFormatter GetFieldFormatter(string sessionId, FieldFormatterIdentity formatterIdentity) {
            return base.Channel.GetFieldFormatter(sessionId, formatterIdentity);
        }
        
        public void UpdateFieldFormatter(string sessionId, FieldFormatter fieldFormatter, bool overwrite) {
            base.Channel.UpdateFieldFormatter(sessionId, fieldFormatter, overwrite);
        }
        
        public void DeleteFieldFormatter(string sessionId, FieldFormatterIdentity formatterIdentity) {
            base.Channel.DeleteFieldFormatter(sessionId, formatterIdentity);
        }
        
        public FormatterSummaryCollection GetFieldFormatters(string sessionId, CategoryIdentity category) {
            return base.Channel.GetFieldFormatters(sessionId, category);
        }
        
        public FuzzyDatabaseCollection GetFuzzyDatabasesForDocumentType(string sessionId, DocumentTypeIdentity documentType) {
            return base.Channel.GetFuzzyDatabasesForDocumentType(sessionId, documentType);
        }
        
        public FuzzyDatabase GetFuzzyDatabaseForDocumentType(string sessionId, DocumentTypeIdentity documentType, FuzzyDatabaseIdentity fuzzyDatabase) {
            return base.Channel.GetFuzzyDatabaseForDocumentType(sessionId, documentType, fuzzyDatabase);
        }
        
        public void UpdateDocumentTypeForms(string sessionId, DocumentTypeIdentity documentTypeIdentity, CaptureForms forms, bool checkAllLocks) {
            base.Channel.UpdateDocumentTypeForms(sessionId, documentTypeIdentity, forms, checkAllLocks);
        }
        
        public void UpdateFolderTypeForms(string sessionId, FolderTypeIdentity folderTypeIdentity, CaptureForms forms, bool checkAllLocks) {
            base.Channel.UpdateFolderTypeForms(sessionId, folderTypeIdentity, forms, checkAllLocks);
        }
        
        public void UpdateMaxNewSamples(string sessionId, string onlineLearningFolderId, int maxNewSamples) {
            base.Channel.UpdateMaxNewSamples(sessionId, onlineLearningFolderId, maxNewSamples);
        }
    }
}
