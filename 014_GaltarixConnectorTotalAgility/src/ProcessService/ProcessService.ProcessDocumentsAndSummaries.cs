namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
    using JobVariableCollection = Galtarix.Connector.TotalAgility.JobService.JobVariableCollection;

    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessDocumentSettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ProcessDocumentSettings : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private bool outputProcessImagesField;
        
        private short outputFormatField;
        
        private short associatedDataToDocumentField;
        
        private short dataToDocumentField;
        
        private ProcessIdentityCollection processesField;
        
        private string leftHeaderImageUrlField;
        
        private string leftHeaderTextField;
        
        private string rightHeaderImageUrlField;
        
        private string rightHeaderTextField;
        
        private string leftFooterImageUrlField;
        
        private string leftFooterTextField;
        
        private string rightFooterImageUrlField;
        
        private string rightFooterTextField;
        
        private string documentTitleField;
        
        private string authorDetailsField;
        
        private string logoImageUrlField;
        
        private string moreDetailsField;
        
        private string docPathField;
        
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
        public bool OutputProcessImages {
            get {
                return this.outputProcessImagesField;
            }
            set {
                if ((this.outputProcessImagesField.Equals(value) != true)) {
                    this.outputProcessImagesField = value;
                    this.RaisePropertyChanged("OutputProcessImages");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short OutputFormat {
            get {
                return this.outputFormatField;
            }
            set {
                if ((this.outputFormatField.Equals(value) != true)) {
                    this.outputFormatField = value;
                    this.RaisePropertyChanged("OutputFormat");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short AssociatedDataToDocument {
            get {
                return this.associatedDataToDocumentField;
            }
            set {
                if ((this.associatedDataToDocumentField.Equals(value) != true)) {
                    this.associatedDataToDocumentField = value;
                    this.RaisePropertyChanged("AssociatedDataToDocument");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short DataToDocument {
            get {
                return this.dataToDocumentField;
            }
            set {
                if ((this.dataToDocumentField.Equals(value) != true)) {
                    this.dataToDocumentField = value;
                    this.RaisePropertyChanged("DataToDocument");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public ProcessIdentityCollection Processes {
            get {
                return this.processesField;
            }
            set {
                if ((object.ReferenceEquals(this.processesField, value) != true)) {
                    this.processesField = value;
                    this.RaisePropertyChanged("Processes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string LeftHeaderImageUrl {
            get {
                return this.leftHeaderImageUrlField;
            }
            set {
                if ((object.ReferenceEquals(this.leftHeaderImageUrlField, value) != true)) {
                    this.leftHeaderImageUrlField = value;
                    this.RaisePropertyChanged("LeftHeaderImageUrl");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public string LeftHeaderText {
            get {
                return this.leftHeaderTextField;
            }
            set {
                if ((object.ReferenceEquals(this.leftHeaderTextField, value) != true)) {
                    this.leftHeaderTextField = value;
                    this.RaisePropertyChanged("LeftHeaderText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string RightHeaderImageUrl {
            get {
                return this.rightHeaderImageUrlField;
            }
            set {
                if ((object.ReferenceEquals(this.rightHeaderImageUrlField, value) != true)) {
                    this.rightHeaderImageUrlField = value;
                    this.RaisePropertyChanged("RightHeaderImageUrl");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public string RightHeaderText {
            get {
                return this.rightHeaderTextField;
            }
            set {
                if ((object.ReferenceEquals(this.rightHeaderTextField, value) != true)) {
                    this.rightHeaderTextField = value;
                    this.RaisePropertyChanged("RightHeaderText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public string LeftFooterImageUrl {
            get {
                return this.leftFooterImageUrlField;
            }
            set {
                if ((object.ReferenceEquals(this.leftFooterImageUrlField, value) != true)) {
                    this.leftFooterImageUrlField = value;
                    this.RaisePropertyChanged("LeftFooterImageUrl");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string LeftFooterText {
            get {
                return this.leftFooterTextField;
            }
            set {
                if ((object.ReferenceEquals(this.leftFooterTextField, value) != true)) {
                    this.leftFooterTextField = value;
                    this.RaisePropertyChanged("LeftFooterText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public string RightFooterImageUrl {
            get {
                return this.rightFooterImageUrlField;
            }
            set {
                if ((object.ReferenceEquals(this.rightFooterImageUrlField, value) != true)) {
                    this.rightFooterImageUrlField = value;
                    this.RaisePropertyChanged("RightFooterImageUrl");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public string RightFooterText {
            get {
                return this.rightFooterTextField;
            }
            set {
                if ((object.ReferenceEquals(this.rightFooterTextField, value) != true)) {
                    this.rightFooterTextField = value;
                    this.RaisePropertyChanged("RightFooterText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public string DocumentTitle {
            get {
                return this.documentTitleField;
            }
            set {
                if ((object.ReferenceEquals(this.documentTitleField, value) != true)) {
                    this.documentTitleField = value;
                    this.RaisePropertyChanged("DocumentTitle");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public string AuthorDetails {
            get {
                return this.authorDetailsField;
            }
            set {
                if ((object.ReferenceEquals(this.authorDetailsField, value) != true)) {
                    this.authorDetailsField = value;
                    this.RaisePropertyChanged("AuthorDetails");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public string LogoImageUrl {
            get {
                return this.logoImageUrlField;
            }
            set {
                if ((object.ReferenceEquals(this.logoImageUrlField, value) != true)) {
                    this.logoImageUrlField = value;
                    this.RaisePropertyChanged("LogoImageUrl");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public string MoreDetails {
            get {
                return this.moreDetailsField;
            }
            set {
                if ((object.ReferenceEquals(this.moreDetailsField, value) != true)) {
                    this.moreDetailsField = value;
                    this.RaisePropertyChanged("MoreDetails");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public string DocPath {
            get {
                return this.docPathField;
            }
            set {
                if ((object.ReferenceEquals(this.docPathField, value) != true)) {
                    this.docPathField = value;
                    this.RaisePropertyChanged("DocPath");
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

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessDocument", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ProcessDocument : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string documentOutputField;
        
        private ProcessIdentityCollection processesField;
        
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
        public string DocumentOutput {
            get {
                return this.documentOutputField;
            }
            set {
                if ((object.ReferenceEquals(this.documentOutputField, value) != true)) {
                    this.documentOutputField = value;
                    this.RaisePropertyChanged("DocumentOutput");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ProcessIdentityCollection Processes {
            get {
                return this.processesField;
            }
            set {
                if ((object.ReferenceEquals(this.processesField, value) != true)) {
                    this.processesField = value;
                    this.RaisePropertyChanged("Processes");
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

    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="InputOutputVariables", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class InputOutputVariables : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private JobVariableCollection inputVariablesField;
        
        private JobVariableCollection outputVariablesField;
        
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
        public JobVariableCollection InputVariables {
            get {
                return this.inputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.inputVariablesField, value) != true)) {
                    this.inputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public JobVariableCollection OutputVariables {
            get {
                return this.outputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.outputVariablesField, value) != true)) {
                    this.outputVariablesField = value;
                    this.RaisePropertyChanged("OutputVariables");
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
 
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="XpdlImportErrorCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="XpdlImportError")]
    public class XpdlImportErrorCollection : System.Collections.Generic.List<XpdlImportError> {
    }
    
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="XpdlImportError", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class XpdlImportError : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string nameField;
        
        private string warningField;
        
        private string errorField;
        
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
        public string Name {
            get {
                return this.nameField;
            }
            set {
                if ((object.ReferenceEquals(this.nameField, value) != true)) {
                    this.nameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Warning {
            get {
                return this.warningField;
            }
            set {
                if ((object.ReferenceEquals(this.warningField, value) != true)) {
                    this.warningField = value;
                    this.RaisePropertyChanged("Warning");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string Error {
            get {
                return this.errorField;
            }
            set {
                if ((object.ReferenceEquals(this.errorField, value) != true)) {
                    this.errorField = value;
                    this.RaisePropertyChanged("Error");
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

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessFilter2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ProcessFilter2 : ProcessFilter {
        
        private bool useCaptureEnabledField;
        
        private bool allVersionsField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool UseCaptureEnabled {
            get {
                return this.useCaptureEnabledField;
            }
            set {
                if ((this.useCaptureEnabledField.Equals(value) != true)) {
                    this.useCaptureEnabledField = value;
                    this.RaisePropertyChanged("UseCaptureEnabled");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public bool AllVersions {
            get {
                return this.allVersionsField;
            }
            set {
                if ((this.allVersionsField.Equals(value) != true)) {
                    this.allVersionsField = value;
                    this.RaisePropertyChanged("AllVersions");
                }
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ProcessSummary2Collection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ProcessSummary2")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ProcessSummary2Collection : System.Collections.Generic.List<ProcessSummary2> {
    }

    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessSummary2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ProcessSummary2 : ProcessSummary {
        
        private string helpTextField;
        
        private short allocationAlgorithmField;
        
        private int arrowTypeField;
        
        private int arrowWeightField;
        
        private bool transactionalField;
        
        private int colorField;
        
        private System.DateTime creationDateField;
        
        private bool useVariablePrefixField;
        
        private short priorityField;
        
        private Budget budgetField;
        
        private short statusField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string HelpText {
            get {
                return this.helpTextField;
            }
            set {
                if ((object.ReferenceEquals(this.helpTextField, value) != true)) {
                    this.helpTextField = value;
                    this.RaisePropertyChanged("HelpText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short AllocationAlgorithm {
            get {
                return this.allocationAlgorithmField;
            }
            set {
                if ((this.allocationAlgorithmField.Equals(value) != true)) {
                    this.allocationAlgorithmField = value;
                    this.RaisePropertyChanged("AllocationAlgorithm");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int ArrowType {
            get {
                return this.arrowTypeField;
            }
            set {
                if ((this.arrowTypeField.Equals(value) != true)) {
                    this.arrowTypeField = value;
                    this.RaisePropertyChanged("ArrowType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int ArrowWeight {
            get {
                return this.arrowWeightField;
            }
            set {
                if ((this.arrowWeightField.Equals(value) != true)) {
                    this.arrowWeightField = value;
                    this.RaisePropertyChanged("ArrowWeight");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool Transactional {
            get {
                return this.transactionalField;
            }
            set {
                if ((this.transactionalField.Equals(value) != true)) {
                    this.transactionalField = value;
                    this.RaisePropertyChanged("Transactional");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public int Color {
            get {
                return this.colorField;
            }
            set {
                if ((this.colorField.Equals(value) != true)) {
                    this.colorField = value;
                    this.RaisePropertyChanged("Color");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.DateTime CreationDate {
            get {
                return this.creationDateField;
            }
            set {
                if ((this.creationDateField.Equals(value) != true)) {
                    this.creationDateField = value;
                    this.RaisePropertyChanged("CreationDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public bool UseVariablePrefix {
            get {
                return this.useVariablePrefixField;
            }
            set {
                if ((this.useVariablePrefixField.Equals(value) != true)) {
                    this.useVariablePrefixField = value;
                    this.RaisePropertyChanged("UseVariablePrefix");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public short Priority {
            get {
                return this.priorityField;
            }
            set {
                if ((this.priorityField.Equals(value) != true)) {
                    this.priorityField = value;
                    this.RaisePropertyChanged("Priority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public Budget Budget {
            get {
                return this.budgetField;
            }
            set {
                if ((object.ReferenceEquals(this.budgetField, value) != true)) {
                    this.budgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public short Status {
            get {
                return this.statusField;
            }
            set {
                if ((this.statusField.Equals(value) != true)) {
                    this.statusField = value;
                    this.RaisePropertyChanged("Status");
                }
            }
        }
    }

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessCaptureRuntimeSettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ProcessCaptureRuntimeSettings : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ClassificationGroupIdentity classificationGroupField;
        
        private ScanVrsProfileCollection scanVrsProfilesField;
        
        private SeparationProfile separationProfileField;
        
        private ScanVrsProfile defaultScanVrsProfileField;
        
        private DocumentTypeIdentityCollection documentTypesField;
        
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
        public ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.classificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.classificationGroupField, value) != true)) {
                    this.classificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileCollection ScanVrsProfiles {
            get {
                return this.scanVrsProfilesField;
            }
            set {
                if ((object.ReferenceEquals(this.scanVrsProfilesField, value) != true)) {
                    this.scanVrsProfilesField = value;
                    this.RaisePropertyChanged("ScanVrsProfiles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public SeparationProfile SeparationProfile {
            get {
                return this.separationProfileField;
            }
            set {
                if ((object.ReferenceEquals(this.separationProfileField, value) != true)) {
                    this.separationProfileField = value;
                    this.RaisePropertyChanged("SeparationProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public ScanVrsProfile DefaultScanVrsProfile {
            get {
                return this.defaultScanVrsProfileField;
            }
            set {
                if ((object.ReferenceEquals(this.defaultScanVrsProfileField, value) != true)) {
                    this.defaultScanVrsProfileField = value;
                    this.RaisePropertyChanged("DefaultScanVrsProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public DocumentTypeIdentityCollection DocumentTypes {
            get {
                return this.documentTypesField;
            }
            set {
                if ((object.ReferenceEquals(this.documentTypesField, value) != true)) {
                    this.documentTypesField = value;
                    this.RaisePropertyChanged("DocumentTypes");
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
    
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ScanVrsProfileCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ScanVrsProfile")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ScanVrsProfileCollection : System.Collections.Generic.List<ScanVrsProfile> {
    }
}
