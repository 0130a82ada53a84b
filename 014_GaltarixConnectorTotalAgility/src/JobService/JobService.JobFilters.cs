namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobFilter2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter4))]
    public class JobFilter2 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.JobIdentity JobField;
        
        private string SubJobIdField;
        
        private Galtarix.Connector.TotalAgility.JobService.CaseIdentity CaseField;
        
        private System.Nullable<System.DateTime> StartTimeFromField;
        
        private System.Nullable<System.DateTime> StartTimeToField;
        
        private System.Nullable<System.DateTime> FinishTimeFromField;
        
        private System.Nullable<System.DateTime> FinishTimeToField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity CreatorField;
        
        private bool IsWorkerResourceField;
        
        private Galtarix.Connector.TotalAgility.JobService.ProcessIdentity ProcessField;
        
        private Galtarix.Connector.TotalAgility.JobService.ServerIdentity OriginServerField;
        
        private int MaxNumberToRetrieveField;
        
        private Galtarix.Connector.TotalAgility.JobService.CategoryIdentity CategoryField;
        
        private bool SearchInSubcategoriesField;
        
        private bool UseJobPriorityField;
        
        private int JobPriorityField;
        
        private System.Nullable<System.DateTime> DueDateFromField;
        
        private System.Nullable<System.DateTime> DueDateToField;
        
        private Galtarix.Connector.TotalAgility.JobService.WorkQueueDefinitionIdentity WorkQueueDefinitionField;
        
        private Galtarix.Connector.TotalAgility.JobService.FieldFilter FieldFilterField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity JobOwnerField;
        
        private string JobStateField;
        
        private bool UseJobTypeField;
        
        private short JobTypeField;
        
        private bool ReturnPriorityField;
        
        private bool ReturnAdvancedJobDetailsField;
        
        private bool ReturnExtraSlaDataField;

        private bool ReturnDueDateField;

        private bool ReturnTotalJobCountField;

        private bool OnlyReturnNonArchivedJobsField;

        private bool ReturnOwnerDetailsField;

        private bool ReturnNullForFinishedTimeField;

        private bool JobViewAccessField;

        private short JobStatusFilterField;

        private bool UseScoreFilterField;

        private Galtarix.Connector.TotalAgility.JobService.ScoreFilter ScoreFilterField;

        private bool ReturnScoreField;

        private Galtarix.Connector.TotalAgility.JobService.JobIdentityCollection JobIdsFilterField;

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
        public Galtarix.Connector.TotalAgility.JobService.JobIdentity Job {
            get {
                return this.JobField;
            }
            set {
                if ((object.ReferenceEquals(this.JobField, value) != true)) {
                    this.JobField = value;
                    this.RaisePropertyChanged("Job");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public Galtarix.Connector.TotalAgility.JobService.CaseIdentity Case {
            get {
                return this.CaseField;
            }
            set {
                if ((object.ReferenceEquals(this.CaseField, value) != true)) {
                    this.CaseField = value;
                    this.RaisePropertyChanged("Case");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public System.Nullable<System.DateTime> StartTimeFrom {
            get {
                return this.StartTimeFromField;
            }
            set {
                if ((this.StartTimeFromField.Equals(value) != true)) {
                    this.StartTimeFromField = value;
                    this.RaisePropertyChanged("StartTimeFrom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.Nullable<System.DateTime> StartTimeTo {
            get {
                return this.StartTimeToField;
            }
            set {
                if ((this.StartTimeToField.Equals(value) != true)) {
                    this.StartTimeToField = value;
                    this.RaisePropertyChanged("StartTimeTo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public System.Nullable<System.DateTime> FinishTimeFrom {
            get {
                return this.FinishTimeFromField;
            }
            set {
                if ((this.FinishTimeFromField.Equals(value) != true)) {
                    this.FinishTimeFromField = value;
                    this.RaisePropertyChanged("FinishTimeFrom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.Nullable<System.DateTime> FinishTimeTo {
            get {
                return this.FinishTimeToField;
            }
            set {
                if ((this.FinishTimeToField.Equals(value) != true)) {
                    this.FinishTimeToField = value;
                    this.RaisePropertyChanged("FinishTimeTo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity Creator {
            get {
                return this.CreatorField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorField, value) != true)) {
                    this.CreatorField = value;
                    this.RaisePropertyChanged("Creator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public bool IsWorkerResource {
            get {
                return this.IsWorkerResourceField;
            }
            set {
                if ((this.IsWorkerResourceField.Equals(value) != true)) {
                    this.IsWorkerResourceField = value;
                    this.RaisePropertyChanged("IsWorkerResource");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity Process {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public Galtarix.Connector.TotalAgility.JobService.ServerIdentity OriginServer {
            get {
                return this.OriginServerField;
            }
            set {
                if ((object.ReferenceEquals(this.OriginServerField, value) != true)) {
                    this.OriginServerField = value;
                    this.RaisePropertyChanged("OriginServer");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public int MaxNumberToRetrieve {
            get {
                return this.MaxNumberToRetrieveField;
            }
            set {
                if ((this.MaxNumberToRetrieveField.Equals(value) != true)) {
                    this.MaxNumberToRetrieveField = value;
                    this.RaisePropertyChanged("MaxNumberToRetrieve");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public Galtarix.Connector.TotalAgility.JobService.CategoryIdentity Category {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public bool SearchInSubcategories {
            get {
                return this.SearchInSubcategoriesField;
            }
            set {
                if ((this.SearchInSubcategoriesField.Equals(value) != true)) {
                    this.SearchInSubcategoriesField = value;
                    this.RaisePropertyChanged("SearchInSubcategories");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public bool UseJobPriority {
            get {
                return this.UseJobPriorityField;
            }
            set {
                if ((this.UseJobPriorityField.Equals(value) != true)) {
                    this.UseJobPriorityField = value;
                    this.RaisePropertyChanged("UseJobPriority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public int JobPriority {
            get {
                return this.JobPriorityField;
            }
            set {
                if ((this.JobPriorityField.Equals(value) != true)) {
                    this.JobPriorityField = value;
                    this.RaisePropertyChanged("JobPriority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public System.Nullable<System.DateTime> DueDateFrom {
            get {
                return this.DueDateFromField;
            }
            set {
                if ((this.DueDateFromField.Equals(value) != true)) {
                    this.DueDateFromField = value;
                    this.RaisePropertyChanged("DueDateFrom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public System.Nullable<System.DateTime> DueDateTo {
            get {
                return this.DueDateToField;
            }
            set {
                if ((this.DueDateToField.Equals(value) != true)) {
                    this.DueDateToField = value;
                    this.RaisePropertyChanged("DueDateTo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public Galtarix.Connector.TotalAgility.JobService.WorkQueueDefinitionIdentity WorkQueueDefinition {
            get {
                return this.WorkQueueDefinitionField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkQueueDefinitionField, value) != true)) {
                    this.WorkQueueDefinitionField = value;
                    this.RaisePropertyChanged("WorkQueueDefinition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public Galtarix.Connector.TotalAgility.JobService.FieldFilter FieldFilter {
            get {
                return this.FieldFilterField;
            }
            set {
                if ((object.ReferenceEquals(this.FieldFilterField, value) != true)) {
                    this.FieldFilterField = value;
                    this.RaisePropertyChanged("FieldFilter");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity JobOwner {
            get {
                return this.JobOwnerField;
            }
            set {
                if ((object.ReferenceEquals(this.JobOwnerField, value) != true)) {
                    this.JobOwnerField = value;
                    this.RaisePropertyChanged("JobOwner");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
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
        public bool UseJobType {
            get {
                return this.UseJobTypeField;
            }
            set {
                if ((this.UseJobTypeField.Equals(value) != true)) {
                    this.UseJobTypeField = value;
                    this.RaisePropertyChanged("UseJobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public bool ReturnPriority {
            get {
                return this.ReturnPriorityField;
            }
            set {
                if ((this.ReturnPriorityField.Equals(value) != true)) {
                    this.ReturnPriorityField = value;
                    this.RaisePropertyChanged("ReturnPriority");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public bool ReturnAdvancedJobDetails {
            get {
                return this.ReturnAdvancedJobDetailsField;
            }
            set {
                if ((this.ReturnAdvancedJobDetailsField.Equals(value) != true)) {
                    this.ReturnAdvancedJobDetailsField = value;
                    this.RaisePropertyChanged("ReturnAdvancedJobDetails");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public bool ReturnExtraSlaData {
            get {
                return this.ReturnExtraSlaDataField;
            }
            set {
                if ((this.ReturnExtraSlaDataField.Equals(value) != true)) {
                    this.ReturnExtraSlaDataField = value;
                    this.RaisePropertyChanged("ReturnExtraSlaData");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public bool ReturnDueDate {
            get {
                return this.ReturnDueDateField;
            }
            set {
                if ((this.ReturnDueDateField.Equals(value) != true)) {
                    this.ReturnDueDateField = value;
                    this.RaisePropertyChanged("ReturnDueDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public bool ReturnTotalJobCount {
            get {
                return this.ReturnTotalJobCountField;
            }
            set {
                if ((this.ReturnTotalJobCountField.Equals(value) != true)) {
                    this.ReturnTotalJobCountField = value;
                    this.RaisePropertyChanged("ReturnTotalJobCount");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public bool OnlyReturnNonArchivedJobs {
            get {
                return this.OnlyReturnNonArchivedJobsField;
            }
            set {
                if ((this.OnlyReturnNonArchivedJobsField.Equals(value) != true)) {
                    this.OnlyReturnNonArchivedJobsField = value;
                    this.RaisePropertyChanged("OnlyReturnNonArchivedJobs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public bool ReturnOwnerDetails {
            get {
                return this.ReturnOwnerDetailsField;
            }
            set {
                if ((this.ReturnOwnerDetailsField.Equals(value) != true)) {
                    this.ReturnOwnerDetailsField = value;
                    this.RaisePropertyChanged("ReturnOwnerDetails");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public bool ReturnNullForFinishedTime {
            get {
                return this.ReturnNullForFinishedTimeField;
            }
            set {
                if ((this.ReturnNullForFinishedTimeField.Equals(value) != true)) {
                    this.ReturnNullForFinishedTimeField = value;
                    this.RaisePropertyChanged("ReturnNullForFinishedTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public bool JobViewAccess {
            get {
                return this.JobViewAccessField;
            }
            set {
                if ((this.JobViewAccessField.Equals(value) != true)) {
                    this.JobViewAccessField = value;
                    this.RaisePropertyChanged("JobViewAccess");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public short JobStatusFilter {
            get {
                return this.JobStatusFilterField;
            }
            set {
                if ((this.JobStatusFilterField.Equals(value) != true)) {
                    this.JobStatusFilterField = value;
                    this.RaisePropertyChanged("JobStatusFilter");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public bool UseScoreFilter {
            get {
                return this.UseScoreFilterField;
            }
            set {
                if ((this.UseScoreFilterField.Equals(value) != true)) {
                    this.UseScoreFilterField = value;
                    this.RaisePropertyChanged("UseScoreFilter");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=35)]
        public Galtarix.Connector.TotalAgility.JobService.ScoreFilter ScoreFilter {
            get {
                return this.ScoreFilterField;
            }
            set {
                if ((object.ReferenceEquals(this.ScoreFilterField, value) != true)) {
                    this.ScoreFilterField = value;
                    this.RaisePropertyChanged("ScoreFilter");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=36)]
        public bool ReturnScore {
            get {
                return this.ReturnScoreField;
            }
            set {
                if ((this.ReturnScoreField.Equals(value) != true)) {
                    this.ReturnScoreField = value;
                    this.RaisePropertyChanged("ReturnScore");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=37)]
        public Galtarix.Connector.TotalAgility.JobService.JobIdentityCollection JobIdsFilter {
            get {
                return this.JobIdsFilterField;
            }
            set {
                if ((object.ReferenceEquals(this.JobIdsFilterField, value) != true)) {
                    this.JobIdsFilterField = value;
                    this.RaisePropertyChanged("JobIdsFilter");
                }
            }
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;


        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="VariableValue2Collection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="VariableValue2")]
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class VariableValue2Collection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.JobService.VariableValue2> {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobFilter3", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter4))]
    public class JobFilter3 : Galtarix.Connector.TotalAgility.JobService.JobFilter2 {
        
        private Galtarix.Connector.TotalAgility.JobService.VariableValue2Collection VariablesField;

        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.JobService.VariableValue2Collection Variables {
            get {
                return this.VariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.VariablesField, value) != true)) {
                    this.VariablesField = value;
                    this.RaisePropertyChanged("Variables");
                }
            }
        }
    }
}
