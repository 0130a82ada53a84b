namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Diagnostics;
    using System;
    using System.ComponentModel;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityHistory3", Namespace="http://process-vendor.example/webservices/spp")]
    [System.SerializableAttribute()]
    public class ActivityHistory3 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessNameField;
        
        private double VersionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NodeNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResNameField;
        
        private System.DateTime WhenField;
        
        private short StatusField;
        
        private double CostField;
        
        private int TimeSpentInSecondsField;
        
        private short NodeIdField;
        
        private short NodeIdAfterDecisionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ServerNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessIdField;
        
        private int WorkingTimeSpentField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string SubJobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string StartedSubJobIdField;
        
        private short StartedEPCField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobIDField;
        
        private System.DateTime DueDateField;
        
        private short OverrunField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormXMLField;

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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string ProcessName {
            get {
                return this.ProcessNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessNameField, value) != true)) {
                    this.ProcessNameField = value;
                    this.RaisePropertyChanged("ProcessName");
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string NodeName {
            get {
                return this.NodeNameField;
            }
            set {
                if ((object.ReferenceEquals(this.NodeNameField, value) != true)) {
                    this.NodeNameField = value;
                    this.RaisePropertyChanged("NodeName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ResName {
            get {
                return this.ResNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ResNameField, value) != true)) {
                    this.ResNameField = value;
                    this.RaisePropertyChanged("ResName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime When {
            get {
                return this.WhenField;
            }
            set {
                if ((this.WhenField.Equals(value) != true)) {
                    this.WhenField = value;
                    this.RaisePropertyChanged("When");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public int TimeSpentInSeconds {
            get {
                return this.TimeSpentInSecondsField;
            }
            set {
                if ((this.TimeSpentInSecondsField.Equals(value) != true)) {
                    this.TimeSpentInSecondsField = value;
                    this.RaisePropertyChanged("TimeSpentInSeconds");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public short NodeIdAfterDecision {
            get {
                return this.NodeIdAfterDecisionField;
            }
            set {
                if ((this.NodeIdAfterDecisionField.Equals(value) != true)) {
                    this.NodeIdAfterDecisionField = value;
                    this.RaisePropertyChanged("NodeIdAfterDecision");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string ServerName {
            get {
                return this.ServerNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ServerNameField, value) != true)) {
                    this.ServerNameField = value;
                    this.RaisePropertyChanged("ServerName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
        public string ProcessId {
            get {
                return this.ProcessIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessIdField, value) != true)) {
                    this.ProcessIdField = value;
                    this.RaisePropertyChanged("ProcessId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public int WorkingTimeSpent {
            get {
                return this.WorkingTimeSpentField;
            }
            set {
                if ((this.WorkingTimeSpentField.Equals(value) != true)) {
                    this.WorkingTimeSpentField = value;
                    this.RaisePropertyChanged("WorkingTimeSpent");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public string SubJobId {
            get {
                return this.SubJobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.SubJobIdField, value) != true)) {
                    this.SubJobIdField = value;
                    this.RaisePropertyChanged("SubJobId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public string StartedSubJobId {
            get {
                return this.StartedSubJobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.StartedSubJobIdField, value) != true)) {
                    this.StartedSubJobIdField = value;
                    this.RaisePropertyChanged("StartedSubJobId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public short StartedEPC {
            get {
                return this.StartedEPCField;
            }
            set {
                if ((this.StartedEPCField.Equals(value) != true)) {
                    this.StartedEPCField = value;
                    this.RaisePropertyChanged("StartedEPC");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string JobID {
            get {
                return this.JobIDField;
            }
            set {
                if ((object.ReferenceEquals(this.JobIDField, value) != true)) {
                    this.JobIDField = value;
                    this.RaisePropertyChanged("JobID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public System.DateTime DueDate {
            get {
                return this.DueDateField;
            }
            set {
                if ((this.DueDateField.Equals(value) != true)) {
                    this.DueDateField = value;
                    this.RaisePropertyChanged("DueDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public short Overrun {
            get {
                return this.OverrunField;
            }
            set {
                if ((this.OverrunField.Equals(value) != true)) {
                    this.OverrunField = value;
                    this.RaisePropertyChanged("Overrun");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string FormXML {
            get {
                return this.FormXMLField;
            }
            set {
                if ((object.ReferenceEquals(this.FormXMLField, value) != true)) {
                    this.FormXMLField = value;
                    this.RaisePropertyChanged("FormXML");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Combine(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Remove(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler changed = this.PropertyChangedEvent;
            if ((changed != null))
            {
                changed(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobProperties8", Namespace="http://process-vendor.example/webservices/spp")]
    [System.SerializableAttribute()]
    public class JobProperties8 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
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
        private Variable2[] varsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ActivityHistory3[] historyField;
        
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
        
        private double JobSpendField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Events[] eventsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private RoleInfo[] rolesField;
        
        private short JobTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CaseRefField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormXMLField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormSectionsXMLField;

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
        public Variable2[] vars {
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
        public ActivityHistory3[] history {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public double JobSpend {
            get {
                return this.JobSpendField;
            }
            set {
                if ((this.JobSpendField.Equals(value) != true)) {
                    this.JobSpendField = value;
                    this.RaisePropertyChanged("JobSpend");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=27)]
        public Events[] events {
            get {
                return this.eventsField;
            }
            set {
                if ((object.ReferenceEquals(this.eventsField, value) != true)) {
                    this.eventsField = value;
                    this.RaisePropertyChanged("events");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=28)]
        public RoleInfo[] roles {
            get {
                return this.rolesField;
            }
            set {
                if ((object.ReferenceEquals(this.rolesField, value) != true)) {
                    this.rolesField = value;
                    this.RaisePropertyChanged("roles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public short JobType {
            get {
                return this.JobTypeField;
            }
            set {
                if ((this.JobTypeField.Equals(value) != true)) {
                    this.JobTypeField = value;
                    this.RaisePropertyChanged("JobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=30)]
        public string CaseRef {
            get {
                return this.CaseRefField;
            }
            set {
                if ((object.ReferenceEquals(this.CaseRefField, value) != true)) {
                    this.CaseRefField = value;
                    this.RaisePropertyChanged("CaseRef");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=31)]
        public string JobId {
            get {
                return this.JobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.JobIdField, value) != true)) {
                    this.JobIdField = value;
                    this.RaisePropertyChanged("JobId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=32)]
        public string FormXML {
            get {
                return this.FormXMLField;
            }
            set {
                if ((object.ReferenceEquals(this.FormXMLField, value) != true)) {
                    this.FormXMLField = value;
                    this.RaisePropertyChanged("FormXML");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=33)]
        public string FormSectionsXML {
            get {
                return this.FormSectionsXMLField;
            }
            set {
                if ((object.ReferenceEquals(this.FormSectionsXMLField, value) != true)) {
                    this.FormSectionsXMLField = value;
                    this.RaisePropertyChanged("FormSectionsXML");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Combine(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Remove(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler changed = this.PropertyChangedEvent;
            if ((changed != null))
            {
                changed(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessInitialisation", Namespace="http://process-vendor.example/webservices/spp")]
    [System.SerializableAttribute()]
    public class ProcessInitialisation : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private VariableDisplayName[] InitVarListField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormSectionsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormField;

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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public VariableDisplayName[] InitVarList {
            get {
                return this.InitVarListField;
            }
            set {
                if ((object.ReferenceEquals(this.InitVarListField, value) != true)) {
                    this.InitVarListField = value;
                    this.RaisePropertyChanged("InitVarList");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string FormSections {
            get {
                return this.FormSectionsField;
            }
            set {
                if ((object.ReferenceEquals(this.FormSectionsField, value) != true)) {
                    this.FormSectionsField = value;
                    this.RaisePropertyChanged("FormSections");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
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

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Combine(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChangedEvent;
                System.ComponentModel.PropertyChangedEventHandler handler2;
                do
                {
                    handler2 = handler;
                    System.ComponentModel.PropertyChangedEventHandler value2 = (System.ComponentModel.PropertyChangedEventHandler)System.Delegate.Remove(handler2, value);
                    handler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedEvent, value2, handler2);

                } while ((object)handler != (object)handler2);
            }
        }

        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler changed = this.PropertyChangedEvent;
            if ((changed != null))
            {
                changed(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
