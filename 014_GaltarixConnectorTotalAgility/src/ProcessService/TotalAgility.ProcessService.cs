namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
    using NodeIdentity = Galtarix.Connector.TotalAgility.JobService.NodeIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    using VariableIdentity2 = Galtarix.Connector.TotalAgility.JobService.VariableIdentity2;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SameAsResource", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class SameAsResource : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        private short SameAsTypeField;
        
        private NodeIdentity SpecificActivityField;
        
        private short SpecificActivityResourceTypeField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short SameAsType {
            get {
                return this.SameAsTypeField;
            }
            set {
                if ((this.SameAsTypeField.Equals(value) != true)) {
                    this.SameAsTypeField = value;
                    this.RaisePropertyChanged("SameAsType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public NodeIdentity SpecificActivity {
            get {
                return this.SpecificActivityField;
            }
            set {
                if ((object.ReferenceEquals(this.SpecificActivityField, value) != true)) {
                    this.SpecificActivityField = value;
                    this.RaisePropertyChanged("SpecificActivity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short SpecificActivityResourceType {
            get {
                return this.SpecificActivityResourceTypeField;
            }
            set {
                if ((this.SpecificActivityResourceTypeField.Equals(value) != true)) {
                    this.SpecificActivityResourceTypeField = value;
                    this.RaisePropertyChanged("SpecificActivityResourceType");
                }
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="AdvanceWorkflowRules", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class AdvanceWorkflowRules : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        private bool SequentialActivityAssignmentField;
        
        private bool ConcurrentActivityAccessField;
        
        private bool ExpandGroupResourcesField;
        
        private short NoOfResourcesRequiredField;
        
        private short NoOfResourcesRequiredValueField;
        
        private VariableIdentity NoOfResourcesRequiredVariableField;
        
        private string ExitConditionField;
        
        private bool UseAdvanceWorkflowRulesField;
        
        private bool UseExitConditionField;
        
        private bool UseExcludedResourcesField;
        
        private bool UseResourceSettingsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool NeedsValidatedField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool SequentialActivityAssignment {
            get {
                return this.SequentialActivityAssignmentField;
            }
            set {
                if ((this.SequentialActivityAssignmentField.Equals(value) != true)) {
                    this.SequentialActivityAssignmentField = value;
                    this.RaisePropertyChanged("SequentialActivityAssignment");
                }
            }
        }

       
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public bool ConcurrentActivityAccess {
            get {
                return this.ConcurrentActivityAccessField;
            }
            set {
                if ((this.ConcurrentActivityAccessField.Equals(value) != true)) {
                    this.ConcurrentActivityAccessField = value;
                    this.RaisePropertyChanged("ConcurrentActivityAccess");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool ExpandGroupResources {
            get {
                return this.ExpandGroupResourcesField;
            }
            set {
                if ((this.ExpandGroupResourcesField.Equals(value) != true)) {
                    this.ExpandGroupResourcesField = value;
                    this.RaisePropertyChanged("ExpandGroupResources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short NoOfResourcesRequired {
            get {
                return this.NoOfResourcesRequiredField;
            }
            set {
                if ((this.NoOfResourcesRequiredField.Equals(value) != true)) {
                    this.NoOfResourcesRequiredField = value;
                    this.RaisePropertyChanged("NoOfResourcesRequired");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short NoOfResourcesRequiredValue {
            get {
                return this.NoOfResourcesRequiredValueField;
            }
            set {
                if ((this.NoOfResourcesRequiredValueField.Equals(value) != true)) {
                    this.NoOfResourcesRequiredValueField = value;
                    this.RaisePropertyChanged("NoOfResourcesRequiredValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public VariableIdentity NoOfResourcesRequiredVariable {
            get {
                return this.NoOfResourcesRequiredVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.NoOfResourcesRequiredVariableField, value) != true)) {
                    this.NoOfResourcesRequiredVariableField = value;
                    this.RaisePropertyChanged("NoOfResourcesRequiredVariable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public string ExitCondition {
            get {
                return this.ExitConditionField;
            }
            set {
                if ((object.ReferenceEquals(this.ExitConditionField, value) != true)) {
                    this.ExitConditionField = value;
                    this.RaisePropertyChanged("ExitCondition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public bool UseAdvanceWorkflowRules {
            get {
                return this.UseAdvanceWorkflowRulesField;
            }
            set {
                if ((this.UseAdvanceWorkflowRulesField.Equals(value) != true)) {
                    this.UseAdvanceWorkflowRulesField = value;
                    this.RaisePropertyChanged("UseAdvanceWorkflowRules");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public bool UseExitCondition {
            get {
                return this.UseExitConditionField;
            }
            set {
                if ((this.UseExitConditionField.Equals(value) != true)) {
                    this.UseExitConditionField = value;
                    this.RaisePropertyChanged("UseExitCondition");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public bool UseExcludedResources {
            get {
                return this.UseExcludedResourcesField;
            }
            set {
                if ((this.UseExcludedResourcesField.Equals(value) != true)) {
                    this.UseExcludedResourcesField = value;
                    this.RaisePropertyChanged("UseExcludedResources");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public bool UseResourceSettings {
            get {
                return this.UseResourceSettingsField;
            }
            set {
                if ((this.UseResourceSettingsField.Equals(value) != true)) {
                    this.UseResourceSettingsField = value;
                    this.RaisePropertyChanged("UseResourceSettings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=11)]
        public bool NeedsValidated {
            get {
                return this.NeedsValidatedField;
            }
            set {
                if ((this.NeedsValidatedField.Equals(value) != true)) {
                    this.NeedsValidatedField = value;
                    this.RaisePropertyChanged("NeedsValidated");
                }
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ActivityPreconditionCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ActivityPrecondition")]
    public class ActivityPreconditionCollection : System.Collections.Generic.List<ActivityPrecondition> {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityPrecondition", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ActivityPrecondition : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        private int PositionField;
        
        private string OpenBracketsField;
        
        private EventIdentity EventField;
        
        private string OperatorField;
        
        private string LiteralValueField;
        
        private VariableIdentity VariableField;
        
        private string CloseBracketsField;
        
        private string LogOperatorField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int Position {
            get {
                return this.PositionField;
            }
            set {
                if ((this.PositionField.Equals(value) != true)) {
                    this.PositionField = value;
                    this.RaisePropertyChanged("Position");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string OpenBrackets {
            get {
                return this.OpenBracketsField;
            }
            set {
                if ((object.ReferenceEquals(this.OpenBracketsField, value) != true)) {
                    this.OpenBracketsField = value;
                    this.RaisePropertyChanged("OpenBrackets");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public EventIdentity Event {
            get {
                return this.EventField;
            }
            set {
                if ((object.ReferenceEquals(this.EventField, value) != true)) {
                    this.EventField = value;
                    this.RaisePropertyChanged("Event");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string Operator {
            get {
                return this.OperatorField;
            }
            set {
                if ((object.ReferenceEquals(this.OperatorField, value) != true)) {
                    this.OperatorField = value;
                    this.RaisePropertyChanged("Operator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string LiteralValue {
            get {
                return this.LiteralValueField;
            }
            set {
                if ((object.ReferenceEquals(this.LiteralValueField, value) != true)) {
                    this.LiteralValueField = value;
                    this.RaisePropertyChanged("LiteralValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public VariableIdentity Variable {
            get {
                return this.VariableField;
            }
            set {
                if ((object.ReferenceEquals(this.VariableField, value) != true)) {
                    this.VariableField = value;
                    this.RaisePropertyChanged("Variable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public string CloseBrackets {
            get {
                return this.CloseBracketsField;
            }
            set {
                if ((object.ReferenceEquals(this.CloseBracketsField, value) != true)) {
                    this.CloseBracketsField = value;
                    this.RaisePropertyChanged("CloseBrackets");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string LogOperator {
            get {
                return this.LogOperatorField;
            }
            set {
                if ((object.ReferenceEquals(this.LogOperatorField, value) != true)) {
                    this.LogOperatorField = value;
                    this.RaisePropertyChanged("LogOperator");
                }
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="BusinessEventCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="BusinessEvent")]
    public class BusinessEventCollection : System.Collections.Generic.List<BusinessEvent> {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivitySettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VerificationCaptureActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ImageProcessingActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentReviewCaptureActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CompositeCaptureActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SeparationClassificationCaptureActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanCaptureActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PdfActivitySettings))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationCaptureActivitySettings))]
    public class ActivitySettings : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SeparationClassificationCaptureActivitySettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class SeparationClassificationCaptureActivitySettings : ActivitySettings {
        
        private ClassificationGroupIdentity ClassificationGroupField;
        
        private SeparationProfileIdentity SeparationProfileField;
        
        private System.Nullable<bool> ProcessLevelField;
        
        private short ClassificationGroupLevelField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.ClassificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true)) {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public SeparationProfileIdentity SeparationProfile {
            get {
                return this.SeparationProfileField;
            }
            set {
                if ((object.ReferenceEquals(this.SeparationProfileField, value) != true)) {
                    this.SeparationProfileField = value;
                    this.RaisePropertyChanged("SeparationProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.Nullable<bool> ProcessLevel {
            get {
                return this.ProcessLevelField;
            }
            set {
                if ((this.ProcessLevelField.Equals(value) != true)) {
                    this.ProcessLevelField = value;
                    this.RaisePropertyChanged("ProcessLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short ClassificationGroupLevel {
            get {
                return this.ClassificationGroupLevelField;
            }
            set {
                if ((this.ClassificationGroupLevelField.Equals(value) != true)) {
                    this.ClassificationGroupLevelField = value;
                    this.RaisePropertyChanged("ClassificationGroupLevel");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentReviewCaptureActivitySettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class DocumentReviewCaptureActivitySettings : ActivitySettings {
        
        private ClassificationGroupIdentity ClassificationGroupField;
        
        private System.Nullable<bool> ProcessLevelField;
        
        private short ClassificationGroupLevelField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.ClassificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true)) {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.Nullable<bool> ProcessLevel {
            get {
                return this.ProcessLevelField;
            }
            set {
                if ((this.ProcessLevelField.Equals(value) != true)) {
                    this.ProcessLevelField = value;
                    this.RaisePropertyChanged("ProcessLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short ClassificationGroupLevel {
            get {
                return this.ClassificationGroupLevelField;
            }
            set {
                if ((this.ClassificationGroupLevelField.Equals(value) != true)) {
                    this.ClassificationGroupLevelField = value;
                    this.RaisePropertyChanged("ClassificationGroupLevel");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ImageProcessingActivitySettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ImageProcessingActivitySettings : ActivitySettings {
        
        private ScanVrsProfileIdentity ScanVrsProfilesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private VariableIdentity2 ScanVrsProfileVariableField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileIdentity ScanVrsProfiles {
            get {
                return this.ScanVrsProfilesField;
            }
            set {
                if ((object.ReferenceEquals(this.ScanVrsProfilesField, value) != true)) {
                    this.ScanVrsProfilesField = value;
                    this.RaisePropertyChanged("ScanVrsProfiles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=1)]
        public VariableIdentity2 ScanVrsProfileVariable {
            get {
                return this.ScanVrsProfileVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.ScanVrsProfileVariableField, value) != true)) {
                    this.ScanVrsProfileVariableField = value;
                    this.RaisePropertyChanged("ScanVrsProfileVariable");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ScanCaptureActivitySettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ScanCaptureActivitySettings : ActivitySettings {
        
        private ClassificationGroupIdentity ClassificationGroupField;
        
        private ScanVrsProfileIdentityCollection ScanVrsProfilesField;
        
        private SeparationProfileIdentity SeparationProfileField;
        
        private ScanVrsProfileIdentity DefaultScanVrsProfileField;
        
        private System.Nullable<bool> ProcessLevelField;
        
        private short ClassificationGroupLevelField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.ClassificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true)) {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileIdentityCollection ScanVrsProfiles {
            get {
                return this.ScanVrsProfilesField;
            }
            set {
                if ((object.ReferenceEquals(this.ScanVrsProfilesField, value) != true)) {
                    this.ScanVrsProfilesField = value;
                    this.RaisePropertyChanged("ScanVrsProfiles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public SeparationProfileIdentity SeparationProfile {
            get {
                return this.SeparationProfileField;
            }
            set {
                if ((object.ReferenceEquals(this.SeparationProfileField, value) != true)) {
                    this.SeparationProfileField = value;
                    this.RaisePropertyChanged("SeparationProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public ScanVrsProfileIdentity DefaultScanVrsProfile {
            get {
                return this.DefaultScanVrsProfileField;
            }
            set {
                if ((object.ReferenceEquals(this.DefaultScanVrsProfileField, value) != true)) {
                    this.DefaultScanVrsProfileField = value;
                    this.RaisePropertyChanged("DefaultScanVrsProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.Nullable<bool> ProcessLevel {
            get {
                return this.ProcessLevelField;
            }
            set {
                if ((this.ProcessLevelField.Equals(value) != true)) {
                    this.ProcessLevelField = value;
                    this.RaisePropertyChanged("ProcessLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public short ClassificationGroupLevel {
            get {
                return this.ClassificationGroupLevelField;
            }
            set {
                if ((this.ClassificationGroupLevelField.Equals(value) != true)) {
                    this.ClassificationGroupLevelField = value;
                    this.RaisePropertyChanged("ClassificationGroupLevel");
                }
            }
        }
    }
}
