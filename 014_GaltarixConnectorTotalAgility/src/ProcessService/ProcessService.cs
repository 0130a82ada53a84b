namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using System.Runtime.Serialization;
    using System;
    using System.Collections.Generic;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Serializable()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SkinNode", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class SkinNode : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short NodeIdField;
        
        private string NameField;
        
        private string NodeTypeField;
        
        private string DescriptionField;
        
        private string AssociatedFileField;
        
        private System.Nullable<bool> AllocateField;
        
        private System.Nullable<bool> MobileFriendlyField;
        
        private System.Nullable<double> ExpectedCostField;
        
        private System.Nullable<double> FixedCostField;
        
        private System.Nullable<short> PriorityField;
        
        private System.Nullable<short> SkillLevelField;
        
        private System.Nullable<short> SecurityLevelField;
        
        private RagStatus RagField;
        
        private Duration TargetDueDateField;
        
        private Duration TargetDurationField;
        
        private TriggerCollection ActivityTriggersField;
        
        private ActivityResources ResourcesField;
        
        private ProcessIdentity ProcessField;
        
        private string ProcessModifiedField;
        
        private string AssociatedFileModifiedField;
        
        private string AllocateModifiedField;
        
        private string MobileFriendlyModifiedField;
        
        private string ExpectedCostModifiedField;
        
        private string FixedCostModifiedField;
        
        private string PriorityModifiedField;
        
        private string TargetDueDateModifiedField;
        
        private string TargetDurationModifiedField;
        
        private string RagSettingModifiedField;
        
        private string SecurityLevelModifiedField;
        
        private string SkillLevelModifiedField;
        
        private string ResourcingModifiedField;
        
        private string TriggersModifiedField;
        
        private string DescriptionModifiedField;
        
        private string NameModifiedField;
        
        private string ThreadPoolModifiedField;
        
        private System.Nullable<short> ThreadPoolField;
        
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
        public short NodeId {
            get {
                return this.NodeIdField;
            }
            set {
                if ((this.NodeIdField.Equals(value) != true)) {
                    this.NodeIdField = value;
                    this.RaisePropertyChanged("NodeId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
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
        public string NodeType {
            get {
                return this.NodeTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.NodeTypeField, value) != true)) {
                    this.NodeTypeField = value;
                    this.RaisePropertyChanged("NodeType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public System.Nullable<bool> Allocate {
            get {
                return this.AllocateField;
            }
            set {
                if ((this.AllocateField.Equals(value) != true)) {
                    this.AllocateField = value;
                    this.RaisePropertyChanged("Allocate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.Nullable<bool> MobileFriendly {
            get {
                return this.MobileFriendlyField;
            }
            set {
                if ((this.MobileFriendlyField.Equals(value) != true)) {
                    this.MobileFriendlyField = value;
                    this.RaisePropertyChanged("MobileFriendly");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public System.Nullable<double> ExpectedCost {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.Nullable<double> FixedCost {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public System.Nullable<short> Priority {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public System.Nullable<short> SkillLevel {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public System.Nullable<short> SecurityLevel {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public RagStatus Rag {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public Duration TargetDueDate {
            get {
                return this.TargetDueDateField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetDueDateField, value) != true)) {
                    this.TargetDueDateField = value;
                    this.RaisePropertyChanged("TargetDueDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public Duration TargetDuration {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public TriggerCollection ActivityTriggers {
            get {
                return this.ActivityTriggersField;
            }
            set {
                if ((object.ReferenceEquals(this.ActivityTriggersField, value) != true)) {
                    this.ActivityTriggersField = value;
                    this.RaisePropertyChanged("ActivityTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public ActivityResources Resources {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public ProcessIdentity Process {
            get {
                return this.ProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessField, value) != true)) {
                    this.ProcessField = value;
                    this.RaisePropertyChanged("Process");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public string ProcessModified {
            get {
                return this.ProcessModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessModifiedField, value) != true)) {
                    this.ProcessModifiedField = value;
                    this.RaisePropertyChanged("ProcessModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public string AssociatedFileModified {
            get {
                return this.AssociatedFileModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedFileModifiedField, value) != true)) {
                    this.AssociatedFileModifiedField = value;
                    this.RaisePropertyChanged("AssociatedFileModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public string AllocateModified {
            get {
                return this.AllocateModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.AllocateModifiedField, value) != true)) {
                    this.AllocateModifiedField = value;
                    this.RaisePropertyChanged("AllocateModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public string MobileFriendlyModified {
            get {
                return this.MobileFriendlyModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.MobileFriendlyModifiedField, value) != true)) {
                    this.MobileFriendlyModifiedField = value;
                    this.RaisePropertyChanged("MobileFriendlyModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public string ExpectedCostModified {
            get {
                return this.ExpectedCostModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpectedCostModifiedField, value) != true)) {
                    this.ExpectedCostModifiedField = value;
                    this.RaisePropertyChanged("ExpectedCostModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public string FixedCostModified {
            get {
                return this.FixedCostModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.FixedCostModifiedField, value) != true)) {
                    this.FixedCostModifiedField = value;
                    this.RaisePropertyChanged("FixedCostModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public string PriorityModified {
            get {
                return this.PriorityModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.PriorityModifiedField, value) != true)) {
                    this.PriorityModifiedField = value;
                    this.RaisePropertyChanged("PriorityModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public string TargetDueDateModified {
            get {
                return this.TargetDueDateModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetDueDateModifiedField, value) != true)) {
                    this.TargetDueDateModifiedField = value;
                    this.RaisePropertyChanged("TargetDueDateModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public string TargetDurationModified {
            get {
                return this.TargetDurationModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetDurationModifiedField, value) != true)) {
                    this.TargetDurationModifiedField = value;
                    this.RaisePropertyChanged("TargetDurationModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public string RagSettingModified {
            get {
                return this.RagSettingModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.RagSettingModifiedField, value) != true)) {
                    this.RagSettingModifiedField = value;
                    this.RaisePropertyChanged("RagSettingModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public string SecurityLevelModified {
            get {
                return this.SecurityLevelModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.SecurityLevelModifiedField, value) != true)) {
                    this.SecurityLevelModifiedField = value;
                    this.RaisePropertyChanged("SecurityLevelModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public string SkillLevelModified {
            get {
                return this.SkillLevelModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.SkillLevelModifiedField, value) != true)) {
                    this.SkillLevelModifiedField = value;
                    this.RaisePropertyChanged("SkillLevelModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public string ResourcingModified {
            get {
                return this.ResourcingModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourcingModifiedField, value) != true)) {
                    this.ResourcingModifiedField = value;
                    this.RaisePropertyChanged("ResourcingModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public string TriggersModified {
            get {
                return this.TriggersModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.TriggersModifiedField, value) != true)) {
                    this.TriggersModifiedField = value;
                    this.RaisePropertyChanged("TriggersModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public string DescriptionModified {
            get {
                return this.DescriptionModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionModifiedField, value) != true)) {
                    this.DescriptionModifiedField = value;
                    this.RaisePropertyChanged("DescriptionModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public string NameModified {
            get {
                return this.NameModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.NameModifiedField, value) != true)) {
                    this.NameModifiedField = value;
                    this.RaisePropertyChanged("NameModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public string ThreadPoolModified {
            get {
                return this.ThreadPoolModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ThreadPoolModifiedField, value) != true)) {
                    this.ThreadPoolModifiedField = value;
                    this.RaisePropertyChanged("ThreadPoolModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=35)]
        public System.Nullable<short> ThreadPool {
            get {
                return this.ThreadPoolField;
            }
            set {
                if ((this.ThreadPoolField.Equals(value) != true)) {
                    this.ThreadPoolField = value;
                    this.RaisePropertyChanged("ThreadPool");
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
    [System.Serializable()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="SkinVariableCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="SkinVariable")]
    public class SkinVariableCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.ProcessService.SkinVariable> {
    }    

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Serializable()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessTemplate", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ProcessTemplate : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
        private ProcessSummary ProcessSummaryField;
        
        private System.Nullable<double> ExpectedCostField;
        
        private Duration DurationField;
        
        private TriggerCollection TriggersField;
        
        private RagStatus RagField;
        
        private Budget BudgetField;
        
        private ResourceIdentity ProcessOwnerField;
        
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
        public ProcessSummary ProcessSummary {
            get {
                return this.ProcessSummaryField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessSummaryField, value) != true)) {
                    this.ProcessSummaryField = value;
                    this.RaisePropertyChanged("ProcessSummary");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public System.Nullable<double> ExpectedCost {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Duration Duration {
            get {
                return this.DurationField;
            }
            set {
                if ((object.ReferenceEquals(this.DurationField, value) != true)) {
                    this.DurationField = value;
                    this.RaisePropertyChanged("Duration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public TriggerCollection Triggers {
            get {
                return this.TriggersField;
            }
            set {
                if ((object.ReferenceEquals(this.TriggersField, value) != true)) {
                    this.TriggersField = value;
                    this.RaisePropertyChanged("Triggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public RagStatus Rag {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public Budget Budget {
            get {
                return this.BudgetField;
            }
            set {
                if ((object.ReferenceEquals(this.BudgetField, value) != true)) {
                    this.BudgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public ResourceIdentity ProcessOwner {
            get {
                return this.ProcessOwnerField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessOwnerField, value) != true)) {
                    this.ProcessOwnerField = value;
                    this.RaisePropertyChanged("ProcessOwner");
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
