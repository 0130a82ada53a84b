namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using System;


    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobProperties", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties2))]
    public class JobProperties : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ProcessIdentity processIdentityField;
        
        private ResourceIdentity creatorField;
        
        private System.DateTime creationDateTimeField;
        
        private TimePeriod timeSpentField;
        
        private System.DateTime finishDateTimeField;
        
        private double costField;
        
        private JobStatus jobStatusField;
        
        private TimePeriod expectedDurationField;
        
        private double expectedCostField;
        
        private TimePeriod workingTimeSpentField;
        
        private ResourceIdentity ownerField;
        
        private System.Nullable<System.DateTime> holdDateTimeField;
        
        private System.Nullable<System.DateTime> activationDateTimeField;
        
        private System.DateTime expectedFinishDateTimeField;
        
        private string stateField;
        
        private short percentageCompleteField;
        
        private CaseIdentity associatedCaseField;
        
        private double budgetField;
        
        private double spendField;
        
        private JobType jobTypeField;
        
        private JobVariableCollection variablesField;
        
        private JobMilestoneCollection milestonesField;
        
        private JobEventCollection eventsField;
        
        private JobRoleCollection rolesField;
        
        private JobNoteCollection notesField;
        
        private RuntimeSlaStatus sLAStatusField;
        
        private ProcessType processTypeField;
        
        private JobHistoryCollection historyCollectionField;
        
        private int scoreField;
        
        private System.DateTime startDateTimeField;
        
        private string holdReasonField;
        
        private short priorityField;
        
        /// <remarks/>
        [System.ComponentModel.BrowsableAttribute(false)]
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
        public ProcessIdentity ProcessIdentity {
            get {
                return this.processIdentityField;
            }
            set {
                if (!object.ReferenceEquals(this.processIdentityField, value)) {
                    this.processIdentityField = value;
                    this.RaisePropertyChanged("ProcessIdentity");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public ResourceIdentity Creator {
            get {
                return this.creatorField;
            }
            set {
                if (!object.ReferenceEquals(this.creatorField, value)) {
                    this.creatorField = value;
                    this.RaisePropertyChanged("Creator");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime CreationDateTime {
            get {
                return this.creationDateTimeField;
            }
            set {
                if (!this.creationDateTimeField.Equals(value)) {
                    this.creationDateTimeField = value;
                    this.RaisePropertyChanged("CreationDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public TimePeriod TimeSpent {
            get {
                return this.timeSpentField;
            }
            set {
                if (!object.ReferenceEquals(this.timeSpentField, value)) {
                    this.timeSpentField = value;
                    this.RaisePropertyChanged("TimeSpent");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime FinishDateTime {
            get {
                return this.finishDateTimeField;
            }
            set {
                if (!this.finishDateTimeField.Equals(value)) {
                    this.finishDateTimeField = value;
                    this.RaisePropertyChanged("FinishDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public double Cost {
            get {
                return this.costField;
            }
            set {
                if (!this.costField.Equals(value)) {
                    this.costField = value;
                    this.RaisePropertyChanged("Cost");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public JobStatus JobStatus {
            get {
                return this.jobStatusField;
            }
            set {
                if (!object.ReferenceEquals(this.jobStatusField, value)) {
                    this.jobStatusField = value;
                    this.RaisePropertyChanged("JobStatus");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public TimePeriod ExpectedDuration {
            get {
                return this.expectedDurationField;
            }
            set {
                if (!object.ReferenceEquals(this.expectedDurationField, value)) {
                    this.expectedDurationField = value;
                    this.RaisePropertyChanged("ExpectedDuration");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public double ExpectedCost {
            get {
                return this.expectedCostField;
            }
            set {
                if (!this.expectedCostField.Equals(value)) {
                    this.expectedCostField = value;
                    this.RaisePropertyChanged("ExpectedCost");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public TimePeriod WorkingTimeSpent {
            get {
                return this.workingTimeSpentField;
            }
            set {
                if (!object.ReferenceEquals(this.workingTimeSpentField, value)) {
                    this.workingTimeSpentField = value;
                    this.RaisePropertyChanged("WorkingTimeSpent");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public ResourceIdentity Owner {
            get {
                return this.ownerField;
            }
            set {
                if (!object.ReferenceEquals(this.ownerField, value)) {
                    this.ownerField = value;
                    this.RaisePropertyChanged("Owner");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public System.Nullable<System.DateTime> HoldDateTime {
            get {
                return this.holdDateTimeField;
            }
            set {
                if (!this.holdDateTimeField.Equals(value)) {
                    this.holdDateTimeField = value;
                    this.RaisePropertyChanged("HoldDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public System.Nullable<System.DateTime> ActivationDateTime {
            get {
                return this.activationDateTimeField;
            }
            set {
                if (!this.activationDateTimeField.Equals(value)) {
                    this.activationDateTimeField = value;
                    this.RaisePropertyChanged("ActivationDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public System.DateTime ExpectedFinishDateTime {
            get {
                return this.expectedFinishDateTimeField;
            }
            set {
                if (!this.expectedFinishDateTimeField.Equals(value)) {
                    this.expectedFinishDateTimeField = value;
                    this.RaisePropertyChanged("ExpectedFinishDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public string State {
            get {
                return this.stateField;
            }
            set {
                if (!object.ReferenceEquals(this.stateField, value)) {
                    this.stateField = value;
                    this.RaisePropertyChanged("State");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public short PercentageComplete {
            get {
                return this.percentageCompleteField;
            }
            set {
                if (!this.percentageCompleteField.Equals(value)) {
                    this.percentageCompleteField = value;
                    this.RaisePropertyChanged("PercentageComplete");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public CaseIdentity AssociatedCase {
            get {
                return this.associatedCaseField;
            }
            set {
                if (!object.ReferenceEquals(this.associatedCaseField, value)) {
                    this.associatedCaseField = value;
                    this.RaisePropertyChanged("AssociatedCase");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public double Budget {
            get {
                return this.budgetField;
            }
            set {
                if (!this.budgetField.Equals(value)) {
                    this.budgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public double Spend {
            get {
                return this.spendField;
            }
            set {
                if (!this.spendField.Equals(value)) {
                    this.spendField = value;
                    this.RaisePropertyChanged("Spend");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public JobType JobType {
            get {
                return this.jobTypeField;
            }
            set {
                if (!object.ReferenceEquals(this.jobTypeField, value)) {
                    this.jobTypeField = value;
                    this.RaisePropertyChanged("JobType");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public JobVariableCollection Variables {
            get {
                return this.variablesField;
            }
            set {
                if (!object.ReferenceEquals(this.variablesField, value)) {
                    this.variablesField = value;
                    this.RaisePropertyChanged("Variables");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public JobMilestoneCollection Milestones {
            get {
                return this.milestonesField;
            }
            set {
                if (!object.ReferenceEquals(this.milestonesField, value)) {
                    this.milestonesField = value;
                    this.RaisePropertyChanged("Milestones");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public JobEventCollection Events {
            get {
                return this.eventsField;
            }
            set {
                if (!object.ReferenceEquals(this.eventsField, value)) {
                    this.eventsField = value;
                    this.RaisePropertyChanged("Events");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public JobRoleCollection Roles {
            get {
                return this.rolesField;
            }
            set {
                if (!object.ReferenceEquals(this.rolesField, value)) {
                    this.rolesField = value;
                    this.RaisePropertyChanged("Roles");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public JobNoteCollection Notes {
            get {
                return this.notesField;
            }
            set {
                if (!object.ReferenceEquals(this.notesField, value)) {
                    this.notesField = value;
                    this.RaisePropertyChanged("Notes");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public RuntimeSlaStatus SLAStatus {
            get {
                return this.sLAStatusField;
            }
            set {
                if (!object.ReferenceEquals(this.sLAStatusField, value)) {
                    this.sLAStatusField = value;
                    this.RaisePropertyChanged("SLAStatus");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public ProcessType ProcessType {
            get {
                return this.processTypeField;
            }
            set {
                if (!object.ReferenceEquals(this.processTypeField, value)) {
                    this.processTypeField = value;
                    this.RaisePropertyChanged("ProcessType");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public JobHistoryCollection HistoryCollection {
            get {
                return this.historyCollectionField;
            }
            set {
                if (!object.ReferenceEquals(this.historyCollectionField, value)) {
                    this.historyCollectionField = value;
                    this.RaisePropertyChanged("HistoryCollection");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public int Score {
            get {
                return this.scoreField;
            }
            set {
                if (!this.scoreField.Equals(value)) {
                    this.scoreField = value;
                    this.RaisePropertyChanged("Score");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public System.DateTime StartDateTime {
            get {
                return this.startDateTimeField;
            }
            set {
                if (!this.startDateTimeField.Equals(value)) {
                    this.startDateTimeField = value;
                    this.RaisePropertyChanged("StartDateTime");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public string HoldReason {
            get {
                return this.holdReasonField;
            }
            set {
                if (!object.ReferenceEquals(this.holdReasonField, value)) {
                    this.holdReasonField = value;
                    this.RaisePropertyChanged("HoldReason");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public short Priority {
            get {
                return this.priorityField;
            }
            set {
                if (!this.priorityField.Equals(value)) {
                    this.priorityField = value;
                    this.RaisePropertyChanged("Priority");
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
