namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobProperties3", Namespace="http://workflow-vendor.example/webservices/spp")]
    [System.SerializableAttribute()]
    public class JobProperties3 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PrimProcessIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PrimProcessNameField;
        
        private double VersionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorNameField;
        
        private System.DateTime CreateDateField;
        
        private int TimeSpentInSecsField;
        
        private System.DateTime FinishDateField;
        
        private double CostField;
        
        private short JobStatusField;
        
        private int ExpectedDurationField;
        
        private double ExpectedCostField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] varsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ActivityHistory[] historyField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Notes[] notesField;
        
        private int WorkingTimeSpentInSecsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobOwnerIDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string HoldTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ActivationTimeField;
        
        private System.DateTime ExpectedFinishDateField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobStateField;
        
        private short JobPercentField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string PrimProcessId {
            get {
                return this.PrimProcessIdField;
            }
            set {
                if ((object.ReferenceEquals(this.PrimProcessIdField, value) != true)) {
                    this.PrimProcessIdField = value;
                    this.RaisePropertyChanged("PrimProcessId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string PrimProcessName {
            get {
                return this.PrimProcessNameField;
            }
            set {
                if ((object.ReferenceEquals(this.PrimProcessNameField, value) != true)) {
                    this.PrimProcessNameField = value;
                    this.RaisePropertyChanged("PrimProcessName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public double Version {
            get {
                return this.VersionField;
            }
            set {
                if ((this.VersionField.Equals(value) != true)) {
                    this.VersionField = value;
                    this.RaisePropertyChanged("Version");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string CreatorId {
            get {
                return this.CreatorIdField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorIdField, value) != true)) {
                    this.CreatorIdField = value;
                    this.RaisePropertyChanged("CreatorId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string CreatorName {
            get {
                return this.CreatorNameField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorNameField, value) != true)) {
                    this.CreatorNameField = value;
                    this.RaisePropertyChanged("CreatorName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public System.DateTime CreateDate {
            get {
                return this.CreateDateField;
            }
            set {
                if ((this.CreateDateField.Equals(value) != true)) {
                    this.CreateDateField = value;
                    this.RaisePropertyChanged("CreateDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public int TimeSpentInSecs {
            get {
                return this.TimeSpentInSecsField;
            }
            set {
                if ((this.TimeSpentInSecsField.Equals(value) != true)) {
                    this.TimeSpentInSecsField = value;
                    this.RaisePropertyChanged("TimeSpentInSecs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public System.DateTime FinishDate {
            get {
                return this.FinishDateField;
            }
            set {
                if ((this.FinishDateField.Equals(value) != true)) {
                    this.FinishDateField = value;
                    this.RaisePropertyChanged("FinishDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public double Cost {
            get {
                return this.CostField;
            }
            set {
                if ((this.CostField.Equals(value) != true)) {
                    this.CostField = value;
                    this.RaisePropertyChanged("Cost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public short JobStatus {
            get {
                return this.JobStatusField;
            }
            set {
                if ((this.JobStatusField.Equals(value) != true)) {
                    this.JobStatusField = value;
                    this.RaisePropertyChanged("JobStatus");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public int ExpectedDuration {
            get {
                return this.ExpectedDurationField;
            }
            set {
                if ((this.ExpectedDurationField.Equals(value) != true)) {
                    this.ExpectedDurationField = value;
                    this.RaisePropertyChanged("ExpectedDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
        public Variable[] vars {
            get {
                return this.varsField;
            }
            set {
                if ((object.ReferenceEquals(this.varsField, value) != true)) {
                    this.varsField = value;
                    this.RaisePropertyChanged("vars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public ActivityHistory[] history {
            get {
                return this.historyField;
            }
            set {
                if ((object.ReferenceEquals(this.historyField, value) != true)) {
                    this.historyField = value;
                    this.RaisePropertyChanged("history");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public Notes[] notes {
            get {
                return this.notesField;
            }
            set {
                if ((object.ReferenceEquals(this.notesField, value) != true)) {
                    this.notesField = value;
                    this.RaisePropertyChanged("notes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public int WorkingTimeSpentInSecs {
            get {
                return this.WorkingTimeSpentInSecsField;
            }
            set {
                if ((this.WorkingTimeSpentInSecsField.Equals(value) != true)) {
                    this.WorkingTimeSpentInSecsField = value;
                    this.RaisePropertyChanged("WorkingTimeSpentInSecs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string JobOwnerID {
            get {
                return this.JobOwnerIDField;
            }
            set {
                if ((object.ReferenceEquals(this.JobOwnerIDField, value) != true)) {
                    this.JobOwnerIDField = value;
                    this.RaisePropertyChanged("JobOwnerID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string HoldTime {
            get {
                return this.HoldTimeField;
            }
            set {
                if ((object.ReferenceEquals(this.HoldTimeField, value) != true)) {
                    this.HoldTimeField = value;
                    this.RaisePropertyChanged("HoldTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string ActivationTime {
            get {
                return this.ActivationTimeField;
            }
            set {
                if ((object.ReferenceEquals(this.ActivationTimeField, value) != true)) {
                    this.ActivationTimeField = value;
                    this.RaisePropertyChanged("ActivationTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public System.DateTime ExpectedFinishDate {
            get {
                return this.ExpectedFinishDateField;
            }
            set {
                if ((this.ExpectedFinishDateField.Equals(value) != true)) {
                    this.ExpectedFinishDateField = value;
                    this.RaisePropertyChanged("ExpectedFinishDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public string JobState {
            get {
                return this.JobStateField;
            }
            set {
                if ((object.ReferenceEquals(this.JobStateField, value) != true)) {
                    this.JobStateField = value;
                    this.RaisePropertyChanged("JobState");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public short JobPercent {
            get {
                return this.JobPercentField;
            }
            set {
                if ((this.JobPercentField.Equals(value) != true)) {
                    this.JobPercentField = value;
                    this.RaisePropertyChanged("JobPercent");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="JobProperties4", Namespace="http://workflow-vendor.example/webservices/spp")]
    [System.SerializableAttribute()]
    public class JobProperties4 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PrimProcessIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PrimProcessNameField;
        
        private short PrimProcessTypeField;
        
        private double VersionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorNameField;
        
        private System.DateTime CreateDateField;
        
        private int TimeSpentInSecsField;
        
        private System.DateTime FinishDateField;
        
        private double CostField;
        
        private short JobStatusField;
        
        private int ExpectedDurationField;
        
        private double ExpectedCostField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] varsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ActivityHistory[] historyField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Notes[] notesField;
        
        private int WorkingTimeSpentInSecsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobOwnerIDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string HoldTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ActivationTimeField;
        
        private System.DateTime ExpectedFinishDateField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobStateField;
        
        private short JobPercentField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssociatedCaseIDField;
        
        private double BudgetField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Milestones[] milestonesField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string PrimProcessId {
            get {
                return this.PrimProcessIdField;
            }
            set {
                if ((object.ReferenceEquals(this.PrimProcessIdField, value) != true)) {
                    this.PrimProcessIdField = value;
                    this.RaisePropertyChanged("PrimProcessId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string PrimProcessName {
            get {
                return this.PrimProcessNameField;
            }
            set {
                if ((object.ReferenceEquals(this.PrimProcessNameField, value) != true)) {
                    this.PrimProcessNameField = value;
                    this.RaisePropertyChanged("PrimProcessName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short PrimProcessType {
            get {
                return this.PrimProcessTypeField;
            }
            set {
                if ((this.PrimProcessTypeField.Equals(value) != true)) {
                    this.PrimProcessTypeField = value;
                    this.RaisePropertyChanged("PrimProcessType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public double Version {
            get {
                return this.VersionField;
            }
            set {
                if ((this.VersionField.Equals(value) != true)) {
                    this.VersionField = value;
                    this.RaisePropertyChanged("Version");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string CreatorId {
            get {
                return this.CreatorIdField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorIdField, value) != true)) {
                    this.CreatorIdField = value;
                    this.RaisePropertyChanged("CreatorId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string CreatorName {
            get {
                return this.CreatorNameField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorNameField, value) != true)) {
                    this.CreatorNameField = value;
                    this.RaisePropertyChanged("CreatorName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.DateTime CreateDate {
            get {
                return this.CreateDateField;
            }
            set {
                if ((this.CreateDateField.Equals(value) != true)) {
                    this.CreateDateField = value;
                    this.RaisePropertyChanged("CreateDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public int TimeSpentInSecs {
            get {
                return this.TimeSpentInSecsField;
            }
            set {
                if ((this.TimeSpentInSecsField.Equals(value) != true)) {
                    this.TimeSpentInSecsField = value;
                    this.RaisePropertyChanged("TimeSpentInSecs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.DateTime FinishDate {
            get {
                return this.FinishDateField;
            }
            set {
                if ((this.FinishDateField.Equals(value) != true)) {
                    this.FinishDateField = value;
                    this.RaisePropertyChanged("FinishDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public double Cost {
            get {
                return this.CostField;
            }
            set {
                if ((this.CostField.Equals(value) != true)) {
                    this.CostField = value;
                    this.RaisePropertyChanged("Cost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public short JobStatus {
            get {
                return this.JobStatusField;
            }
            set {
                if ((this.JobStatusField.Equals(value) != true)) {
                    this.JobStatusField = value;
                    this.RaisePropertyChanged("JobStatus");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public int ExpectedDuration {
            get {
                return this.ExpectedDurationField;
            }
            set {
                if ((this.ExpectedDurationField.Equals(value) != true)) {
                    this.ExpectedDurationField = value;
                    this.RaisePropertyChanged("ExpectedDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public Variable[] vars {
            get {
                return this.varsField;
            }
            set {
                if ((object.ReferenceEquals(this.varsField, value) != true)) {
                    this.varsField = value;
                    this.RaisePropertyChanged("vars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public ActivityHistory[] history {
            get {
                return this.historyField;
            }
            set {
                if ((object.ReferenceEquals(this.historyField, value) != true)) {
                    this.historyField = value;
                    this.RaisePropertyChanged("history");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public Notes[] notes {
            get {
                return this.notesField;
            }
            set {
                if ((object.ReferenceEquals(this.notesField, value) != true)) {
                    this.notesField = value;
                    this.RaisePropertyChanged("notes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public int WorkingTimeSpentInSecs {
            get {
                return this.WorkingTimeSpentInSecsField;
            }
            set {
                if ((this.WorkingTimeSpentInSecsField.Equals(value) != true)) {
                    this.WorkingTimeSpentInSecsField = value;
                    this.RaisePropertyChanged("WorkingTimeSpentInSecs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string JobOwnerID {
            get {
                return this.JobOwnerIDField;
            }
            set {
                if ((object.ReferenceEquals(this.JobOwnerIDField, value) != true)) {
                    this.JobOwnerIDField = value;
                    this.RaisePropertyChanged("JobOwnerID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string HoldTime {
            get {
                return this.HoldTimeField;
            }
            set {
                if ((object.ReferenceEquals(this.HoldTimeField, value) != true)) {
                    this.HoldTimeField = value;
                    this.RaisePropertyChanged("HoldTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string ActivationTime {
            get {
                return this.ActivationTimeField;
            }
            set {
                if ((object.ReferenceEquals(this.ActivationTimeField, value) != true)) {
                    this.ActivationTimeField = value;
                    this.RaisePropertyChanged("ActivationTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public System.DateTime ExpectedFinishDate {
            get {
                return this.ExpectedFinishDateField;
            }
            set {
                if ((this.ExpectedFinishDateField.Equals(value) != true)) {
                    this.ExpectedFinishDateField = value;
                    this.RaisePropertyChanged("ExpectedFinishDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public string JobState {
            get {
                return this.JobStateField;
            }
            set {
                if ((object.ReferenceEquals(this.JobStateField, value) != true)) {
                    this.JobStateField = value;
                    this.RaisePropertyChanged("JobState");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public short JobPercent {
            get {
                return this.JobPercentField;
            }
            set {
                if ((this.JobPercentField.Equals(value) != true)) {
                    this.JobPercentField = value;
                    this.RaisePropertyChanged("JobPercent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=23)]
        public string AssociatedCaseID {
            get {
                return this.AssociatedCaseIDField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedCaseIDField, value) != true)) {
                    this.AssociatedCaseIDField = value;
                    this.RaisePropertyChanged("AssociatedCaseID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public double Budget {
            get {
                return this.BudgetField;
            }
            set {
                if ((this.BudgetField.Equals(value) != true)) {
                    this.BudgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=25)]
        public Milestones[] milestones {
            get {
                return this.milestonesField;
            }
            set {
                if ((object.ReferenceEquals(this.milestonesField, value) != true)) {
                    this.milestonesField = value;
                    this.RaisePropertyChanged("milestones");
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
