namespace Galtarix.Connector.TotalAgility.ProcessService {
    using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivity2))]
    public class ProcessActivity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.NodeIdentity IdentityField;
        
        private short NodeTypeField;
        
        private bool UsePreviousUserField;
        
        private short SkillLevelField;
        
        private short SecurityLevelField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Duration TargetDurationField;
        
        private short PriorityField;
        
        private bool AutomaticField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Duration LagDurationField;
        
        private double FixedCostField;
        
        private double ExpectedCostField;
        
        private string AssociatedFileField;
        
        private string DescriptionField;
        
        private short RuntimeSettingField;
        
        private bool NegativeDurationField;
        
        private string TargetTimeVariedField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.RagStatus RagField;
        
        private bool HasDueDateTriggersField;
        
        private bool UseDueDateVariedField;
        
        private string PreconditionTextField;
        
        private string FormField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ActivityResources ResourcesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ThreadPoolIdentity ThreadPoolField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ActivityNotification NotificationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ActivityPreconditionCollection PreconditionInputsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection DueDateTriggersField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.BusinessEventCollection BusinessEventsField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableCollection InputVariablesField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableCollection OutputVariablesField;
        
        private System.DateTime CreationDateField;
        
        private bool UseSameAsPreviousField;
        
        private bool AppendAssociatedFileField;
        
        private bool UseSameAsPreviousTypeField;
        
        private string PurposeField;
        
        private short TaskIdField;
        
        private bool AwaitingEventField;
        
        private string ScriptField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ScriptingLanguageIdentity ScriptingLanguageField;
        
        private bool PreloadRunDataExchangeFunctionField;
        
        private string SettingsXmlField;
        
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
        public Galtarix.Connector.TotalAgility.JobService.NodeIdentity Identity {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short NodeType {
            get {
                return this.NodeTypeField;
            }
            set {
                if ((this.NodeTypeField.Equals(value) != true)) {
                    this.NodeTypeField = value;
                    this.RaisePropertyChanged("NodeType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool UsePreviousUser {
            get {
                return this.UsePreviousUserField;
            }
            set {
                if ((this.UsePreviousUserField.Equals(value) != true)) {
                    this.UsePreviousUserField = value;
                    this.RaisePropertyChanged("UsePreviousUser");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short SkillLevel {
            get {
                return this.SkillLevelField;
            }
            set {
                if ((this.SkillLevelField.Equals(value) != true)) {
                    this.SkillLevelField = value;
                    this.RaisePropertyChanged("SkillLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short SecurityLevel {
            get {
                return this.SecurityLevelField;
            }
            set {
                if ((this.SecurityLevelField.Equals(value) != true)) {
                    this.SecurityLevelField = value;
                    this.RaisePropertyChanged("SecurityLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public Galtarix.Connector.TotalAgility.ProcessService.Duration TargetDuration {
            get {
                return this.TargetDurationField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetDurationField, value) != true)) {
                    this.TargetDurationField = value;
                    this.RaisePropertyChanged("TargetDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public short Priority {
            get {
                return this.PriorityField;
            }
            set {
                if ((this.PriorityField.Equals(value) != true)) {
                    this.PriorityField = value;
                    this.RaisePropertyChanged("Priority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public bool Automatic {
            get {
                return this.AutomaticField;
            }
            set {
                if ((this.AutomaticField.Equals(value) != true)) {
                    this.AutomaticField = value;
                    this.RaisePropertyChanged("Automatic");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public Galtarix.Connector.TotalAgility.ProcessService.Duration LagDuration {
            get {
                return this.LagDurationField;
            }
            set {
                if ((object.ReferenceEquals(this.LagDurationField, value) != true)) {
                    this.LagDurationField = value;
                    this.RaisePropertyChanged("LagDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public double FixedCost {
            get {
                return this.FixedCostField;
            }
            set {
                if ((this.FixedCostField.Equals(value) != true)) {
                    this.FixedCostField = value;
                    this.RaisePropertyChanged("FixedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public double ExpectedCost {
            get {
                return this.ExpectedCostField;
            }
            set {
                if ((this.ExpectedCostField.Equals(value) != true)) {
                    this.ExpectedCostField = value;
                    this.RaisePropertyChanged("ExpectedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public string AssociatedFile {
            get {
                return this.AssociatedFileField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedFileField, value) != true)) {
                    this.AssociatedFileField = value;
                    this.RaisePropertyChanged("AssociatedFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public string Description {
            get {
                return this.DescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true)) {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public short RuntimeSetting {
            get {
                return this.RuntimeSettingField;
            }
            set {
                if ((this.RuntimeSettingField.Equals(value) != true)) {
                    this.RuntimeSettingField = value;
                    this.RaisePropertyChanged("RuntimeSetting");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public bool NegativeDuration {
            get {
                return this.NegativeDurationField;
            }
            set {
                if ((this.NegativeDurationField.Equals(value) != true)) {
                    this.NegativeDurationField = value;
                    this.RaisePropertyChanged("NegativeDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public string TargetTimeVaried {
            get {
                return this.TargetTimeVariedField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetTimeVariedField, value) != true)) {
                    this.TargetTimeVariedField = value;
                    this.RaisePropertyChanged("TargetTimeVaried");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public Galtarix.Connector.TotalAgility.ProcessService.RagStatus Rag {
            get {
                return this.RagField;
            }
            set {
                if ((object.ReferenceEquals(this.RagField, value) != true)) {
                    this.RagField = value;
                    this.RaisePropertyChanged("Rag");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public bool HasDueDateTriggers {
            get {
                return this.HasDueDateTriggersField;
            }
            set {
                if ((this.HasDueDateTriggersField.Equals(value) != true)) {
                    this.HasDueDateTriggersField = value;
                    this.RaisePropertyChanged("HasDueDateTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public bool UseDueDateVaried {
            get {
                return this.UseDueDateVariedField;
            }
            set {
                if ((this.UseDueDateVariedField.Equals(value) != true)) {
                    this.UseDueDateVariedField = value;
                    this.RaisePropertyChanged("UseDueDateVaried");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public string PreconditionText {
            get {
                return this.PreconditionTextField;
            }
            set {
                if ((object.ReferenceEquals(this.PreconditionTextField, value) != true)) {
                    this.PreconditionTextField = value;
                    this.RaisePropertyChanged("PreconditionText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public string Form {
            get {
                return this.FormField;
            }
            set {
                if ((object.ReferenceEquals(this.FormField, value) != true)) {
                    this.FormField = value;
                    this.RaisePropertyChanged("Form");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public Galtarix.Connector.TotalAgility.ProcessService.ActivityResources Resources {
            get {
                return this.ResourcesField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourcesField, value) != true)) {
                    this.ResourcesField = value;
                    this.RaisePropertyChanged("Resources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public Galtarix.Connector.TotalAgility.ProcessService.ThreadPoolIdentity ThreadPool {
            get {
                return this.ThreadPoolField;
            }
            set {
                if ((object.ReferenceEquals(this.ThreadPoolField, value) != true)) {
                    this.ThreadPoolField = value;
                    this.RaisePropertyChanged("ThreadPool");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public Galtarix.Connector.TotalAgility.ProcessService.ActivityNotification Notification {
            get {
                return this.NotificationField;
            }
            set {
                if ((object.ReferenceEquals(this.NotificationField, value) != true)) {
                    this.NotificationField = value;
                    this.RaisePropertyChanged("Notification");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public Galtarix.Connector.TotalAgility.ProcessService.ActivityPreconditionCollection PreconditionInputs {
            get {
                return this.PreconditionInputsField;
            }
            set {
                if ((object.ReferenceEquals(this.PreconditionInputsField, value) != true)) {
                    this.PreconditionInputsField = value;
                    this.RaisePropertyChanged("PreconditionInputs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection DueDateTriggers {
            get {
                return this.DueDateTriggersField;
            }
            set {
                if ((object.ReferenceEquals(this.DueDateTriggersField, value) != true)) {
                    this.DueDateTriggersField = value;
                    this.RaisePropertyChanged("DueDateTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public Galtarix.Connector.TotalAgility.ProcessService.BusinessEventCollection BusinessEvents {
            get {
                return this.BusinessEventsField;
            }
            set {
                if ((object.ReferenceEquals(this.BusinessEventsField, value) != true)) {
                    this.BusinessEventsField = value;
                    this.RaisePropertyChanged("BusinessEvents");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public Galtarix.Connector.TotalAgility.JobService.VariableCollection InputVariables {
            get {
                return this.InputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InputVariablesField, value) != true)) {
                    this.InputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public Galtarix.Connector.TotalAgility.JobService.VariableCollection OutputVariables {
            get {
                return this.OutputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputVariablesField, value) != true)) {
                    this.OutputVariablesField = value;
                    this.RaisePropertyChanged("OutputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public System.DateTime CreationDate {
            get {
                return this.CreationDateField;
            }
            set {
                if ((this.CreationDateField.Equals(value) != true)) {
                    this.CreationDateField = value;
                    this.RaisePropertyChanged("CreationDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public bool UseSameAsPrevious {
            get {
                return this.UseSameAsPreviousField;
            }
            set {
                if ((this.UseSameAsPreviousField.Equals(value) != true)) {
                    this.UseSameAsPreviousField = value;
                    this.RaisePropertyChanged("UseSameAsPrevious");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public bool AppendAssociatedFile {
            get {
                return this.AppendAssociatedFileField;
            }
            set {
                if ((this.AppendAssociatedFileField.Equals(value) != true)) {
                    this.AppendAssociatedFileField = value;
                    this.RaisePropertyChanged("AppendAssociatedFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public bool UseSameAsPreviousType {
            get {
                return this.UseSameAsPreviousTypeField;
            }
            set {
                if ((this.UseSameAsPreviousTypeField.Equals(value) != true)) {
                    this.UseSameAsPreviousTypeField = value;
                    this.RaisePropertyChanged("UseSameAsPreviousType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public string Purpose {
            get {
                return this.PurposeField;
            }
            set {
                if ((object.ReferenceEquals(this.PurposeField, value) != true)) {
                    this.PurposeField = value;
                    this.RaisePropertyChanged("Purpose");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public short TaskId {
            get {
                return this.TaskIdField;
            }
            set {
                if ((this.TaskIdField.Equals(value) != true)) {
                    this.TaskIdField = value;
                    this.RaisePropertyChanged("TaskId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=35)]
        public bool AwaitingEvent {
            get {
                return this.AwaitingEventField;
            }
            set {
                if ((this.AwaitingEventField.Equals(value) != true)) {
                    this.AwaitingEventField = value;
                    this.RaisePropertyChanged("AwaitingEvent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=36)]
        public string Script {
            get {
                return this.ScriptField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptField, value) != true)) {
                    this.ScriptField = value;
                    this.RaisePropertyChanged("Script");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=37)]
        public Galtarix.Connector.TotalAgility.ProcessService.ScriptingLanguageIdentity ScriptingLanguage {
            get {
                return this.ScriptingLanguageField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptingLanguageField, value) != true)) {
                    this.ScriptingLanguageField = value;
                    this.RaisePropertyChanged("ScriptingLanguage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=38)]
        public bool PreloadRunDataExchangeFunction {
            get {
                return this.PreloadRunDataExchangeFunctionField;
            }
            set {
                if ((this.PreloadRunDataExchangeFunctionField.Equals(value) != true)) {
                    this.PreloadRunDataExchangeFunctionField = value;
                    this.RaisePropertyChanged("PreloadRunDataExchangeFunction");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=39)]
        public string SettingsXml {
            get {
                return this.SettingsXmlField;
            }
            set {
                if ((object.ReferenceEquals(this.SettingsXmlField, value) != true)) {
                    this.SettingsXmlField = value;
                    this.RaisePropertyChanged("SettingsXml");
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

    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessActivity2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ProcessActivity2 : ProcessActivity {
        
        private string HelpTextField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string HelpText {
            get {
                return this.HelpTextField;
            }
            set {
                if ((object.ReferenceEquals(this.HelpTextField, value) != true)) {
                    this.HelpTextField = value;
                    this.RaisePropertyChanged("HelpText");
                }
            }
        }
    }

    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessInfo2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ProcessInfo2 : ProcessInfo {
        
        private short AllocationAlgorithmField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short AllocationAlgorithm {
            get {
                return this.AllocationAlgorithmField;
            }
            set {
                if ((this.AllocationAlgorithmField.Equals(value) != true)) {
                    this.AllocationAlgorithmField = value;
                    this.RaisePropertyChanged("AllocationAlgorithm");
                }
            }
        }
    }

    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="DocumentTypeCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="DocumentType")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class DocumentTypeCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.ProcessService.DocumentType> {
    }

    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentType", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class DocumentType : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeIdentity IdentityField;
        
        private string NameField;
        
        private string DescriptionField;
        
        private short StatusField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeIdentity ParentDocumentTypeField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.FieldGroupCollection FieldGroupsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.FieldValidatorCollection FieldValidatorsField;
        
        private bool HasStandardValidatorField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeValidator DocumentTypeValidatorField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.DocumentTypePdfSettings PdfSettingsField;
        
        private string NameTemplateField;
        
        private string OnlineLearningFolderField;
        
        private bool AutomaticOnlineLearningEnabledField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.CaptureForms FormsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool AvailableForManualClassificationField;
        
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
        public Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeIdentity Identity {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string Description {
            get {
                return this.DescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true)) {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short Status {
            get {
                return this.StatusField;
            }
            set {
                if ((this.StatusField.Equals(value) != true)) {
                    this.StatusField = value;
                    this.RaisePropertyChanged("Status");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeIdentity ParentDocumentType {
            get {
                return this.ParentDocumentTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.ParentDocumentTypeField, value) != true)) {
                    this.ParentDocumentTypeField = value;
                    this.RaisePropertyChanged("ParentDocumentType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public Galtarix.Connector.TotalAgility.ProcessService.FieldGroupCollection FieldGroups {
            get {
                return this.FieldGroupsField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldGroupsField, value) != true)) {
                    this.FieldGroupsField = value;
                    this.RaisePropertyChanged("FieldGroups");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public Galtarix.Connector.TotalAgility.ProcessService.FieldValidatorCollection FieldValidators {
            get {
                return this.FieldValidatorsField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldValidatorsField, value) != true)) {
                    this.FieldValidatorsField = value;
                    this.RaisePropertyChanged("FieldValidators");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public bool HasStandardValidator {
            get {
                return this.HasStandardValidatorField;
            }
            set {
                if ((this.HasStandardValidatorField.Equals(value) != true)) {
                    this.HasStandardValidatorField = value;
                    this.RaisePropertyChanged("HasStandardValidator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeValidator DocumentTypeValidator {
            get {
                return this.DocumentTypeValidatorField;
            }
            set {
                if ((object.ReferenceEquals(this.DocumentTypeValidatorField, value) != true)) {
                    this.DocumentTypeValidatorField = value;
                    this.RaisePropertyChanged("DocumentTypeValidator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public Galtarix.Connector.TotalAgility.ProcessService.DocumentTypePdfSettings PdfSettings {
            get {
                return this.PdfSettingsField;
            }
            set {
                if ((object.ReferenceEquals(this.PdfSettingsField, value) != true)) {
                    this.PdfSettingsField = value;
                    this.RaisePropertyChanged("PdfSettings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string NameTemplate {
            get {
                return this.NameTemplateField;
            }
            set {
                if ((object.ReferenceEquals(this.NameTemplateField, value) != true)) {
                    this.NameTemplateField = value;
                    this.RaisePropertyChanged("NameTemplate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public string OnlineLearningFolder {
            get {
                return this.OnlineLearningFolderField;
            }
            set {
                if ((object.ReferenceEquals(this.OnlineLearningFolderField, value) != true)) {
                    this.OnlineLearningFolderField = value;
                    this.RaisePropertyChanged("OnlineLearningFolder");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool AutomaticOnlineLearningEnabled {
            get {
                return this.AutomaticOnlineLearningEnabledField;
            }
            set {
                if ((this.AutomaticOnlineLearningEnabledField.Equals(value) != true)) {
                    this.AutomaticOnlineLearningEnabledField = value;
                    this.RaisePropertyChanged("AutomaticOnlineLearningEnabled");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public Galtarix.Connector.TotalAgility.ProcessService.CaptureForms Forms {
            get {
                return this.FormsField;
            }
            set {
                if ((object.ReferenceEquals(this.FormsField, value) != true)) {
                    this.FormsField = value;
                    this.RaisePropertyChanged("Forms");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=14)]
        public bool AvailableForManualClassification {
            get {
                return this.AvailableForManualClassificationField;
            }
            set {
                if ((this.AvailableForManualClassificationField.Equals(value) != true)) {
                    this.AvailableForManualClassificationField = value;
                    this.RaisePropertyChanged("AvailableForManualClassification");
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

    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="FieldGroupCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="FieldGroup")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class FieldGroupCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.ProcessService.FieldGroup> {
    }
}
