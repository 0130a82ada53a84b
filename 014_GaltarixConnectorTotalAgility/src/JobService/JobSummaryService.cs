namespace Galtarix.Connector.TotalAgility.JobService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobSummaryFilter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class JobSummaryFilter : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short GroupByStandardFieldField;
        
        private bool UseAdditionalGroupByStandardFieldField;
        
        private short AdditionalGroupByStandardFieldField;
        
        private string GroupByMetadataFieldField;
        
        private short AggregateStandardFieldField;
        
        private string AggregateMetadataFieldField;
        
        private short AggregateTypeField;
        
        private JobFilter3 JobFilterField;
        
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
        public short GroupByStandardField {
            get {
                return this.GroupByStandardFieldField;
            }
            set {
                if ((this.GroupByStandardFieldField.Equals(value) != true)) {
                    this.GroupByStandardFieldField = value;
                    this.RaisePropertyChanged("GroupByStandardField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool UseAdditionalGroupByStandardField {
            get {
                return this.UseAdditionalGroupByStandardFieldField;
            }
            set {
                if ((this.UseAdditionalGroupByStandardFieldField.Equals(value) != true)) {
                    this.UseAdditionalGroupByStandardFieldField = value;
                    this.RaisePropertyChanged("UseAdditionalGroupByStandardField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short AdditionalGroupByStandardField {
            get {
                return this.AdditionalGroupByStandardFieldField;
            }
            set {
                if ((this.AdditionalGroupByStandardFieldField.Equals(value) != true)) {
                    this.AdditionalGroupByStandardFieldField = value;
                    this.RaisePropertyChanged("AdditionalGroupByStandardField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string GroupByMetadataField {
            get {
                return this.GroupByMetadataFieldField;
            }
            set {
                if ((object.ReferenceEquals(this.GroupByMetadataFieldField, value) != true)) {
                    this.GroupByMetadataFieldField = value;
                    this.RaisePropertyChanged("GroupByMetadataField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short AggregateStandardField {
            get {
                return this.AggregateStandardFieldField;
            }
            set {
                if ((this.AggregateStandardFieldField.Equals(value) != true)) {
                    this.AggregateStandardFieldField = value;
                    this.RaisePropertyChanged("AggregateStandardField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string AggregateMetadataField {
            get {
                return this.AggregateMetadataFieldField;
            }
            set {
                if ((object.ReferenceEquals(this.AggregateMetadataFieldField, value) != true)) {
                    this.AggregateMetadataFieldField = value;
                    this.RaisePropertyChanged("AggregateMetadataField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public short AggregateType {
            get {
                return this.AggregateTypeField;
            }
            set {
                if ((this.AggregateTypeField.Equals(value) != true)) {
                    this.AggregateTypeField = value;
                    this.RaisePropertyChanged("AggregateType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public JobFilter3 JobFilter {
            get {
                return this.JobFilterField;
            }
            set {
                if ((object.ReferenceEquals(this.JobFilterField, value) != true)) {
                    this.JobFilterField = value;
                    this.RaisePropertyChanged("JobFilter");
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

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobsSummaryCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobsSummary")]
    public partial class JobsSummaryCollection : System.Collections.Generic.List<JobsSummary> {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TimePeriod))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableCellCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableCell))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableRowCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableRow))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ChecklistVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EntityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Grouping))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(GroupingIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MilestoneIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkQueueDefinitionIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobMilestoneCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobMilestone))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobEventCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobEvent))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNoteCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNote))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeSlaStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NodeType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(InputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(InputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocumentCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocument))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StateHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NoteInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SkinEvaluationOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(OnHoldOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessViewerData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ServerIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScoreFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobList))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MetaDataField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNoteFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Role))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PurgeJobsOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(OutputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(OutputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProgressOutput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(UpdatedVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(UpdatedVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SyncJob))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRole2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(UpgradeJobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobSummaryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobsSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsProgressOutput))]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobsSummary", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class JobsSummary : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private object GroupByValueField;
        
        private object GroupByValue2Field;
        
        private object AggregateValueField;
        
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
        public object GroupByValue {
            get {
                return this.GroupByValueField;
            }
            set {
                if ((object.ReferenceEquals(this.GroupByValueField, value) != true)) {
                    this.GroupByValueField = value;
                    this.RaisePropertyChanged("GroupByValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public object GroupByValue2 {
            get {
                return this.GroupByValue2Field;
            }
            set {
                if ((object.ReferenceEquals(this.GroupByValue2Field, value) != true)) {
                    this.GroupByValue2Field = value;
                    this.RaisePropertyChanged("GroupByValue2");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public object AggregateValue {
            get {
                return this.AggregateValueField;
            }
            set {
                if ((object.ReferenceEquals(this.AggregateValueField, value) != true)) {
                    this.AggregateValueField = value;
                    this.RaisePropertyChanged("AggregateValue");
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

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobExceptionFilter", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class JobExceptionFilter : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ProcessIdentity ProcessField;
        
        private System.Nullable<System.DateTime> StartDateTimeField;
        
        private System.Nullable<System.DateTime> EndDateTimeField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.Nullable<System.DateTime> StartDateTime {
            get {
                return this.StartDateTimeField;
            }
            set {
                if ((this.StartDateTimeField.Equals(value) != true)) {
                    this.StartDateTimeField = value;
                    this.RaisePropertyChanged("StartDateTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.Nullable<System.DateTime> EndDateTime {
            get {
                return this.EndDateTimeField;
            }
            set {
                if ((this.EndDateTimeField.Equals(value) != true)) {
                    this.EndDateTimeField = value;
                    this.RaisePropertyChanged("EndDateTime");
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

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobExceptionSummaryCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobExceptionSummary")]
    public partial class JobExceptionSummaryCollection : System.Collections.Generic.List<JobExceptionSummary> {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobExceptionSummary", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class JobExceptionSummary : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private JobIdentity JobIdentityField;
        
        private System.DateTime StartTimeField;
        
        private System.DateTime FinishTimeField;
        
        private short StatusField;
        
        private short ExceptionMapField;
        
        private string ExceptionCodeField;
        
        private ProcessIdentity OwnerProcessField;
        
        private ProcessIdentity ProcessField;
        
        private ResourceIdentity JobCreatorField;
        
        private ServerIdentity ServerIdentityField;
        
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
        public JobIdentity JobIdentity {
            get {
                return this.JobIdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.JobIdentityField, value) != true)) {
                    this.JobIdentityField = value;
                    this.RaisePropertyChanged("JobIdentity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.DateTime StartTime {
            get {
                return this.StartTimeField;
            }
            set {
                if ((this.StartTimeField.Equals(value) != true)) {
                    this.StartTimeField = value;
                    this.RaisePropertyChanged("StartTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime FinishTime {
            get {
                return this.FinishTimeField;
            }
            set {
                if ((this.FinishTimeField.Equals(value) != true)) {
                    this.FinishTimeField = value;
                    this.RaisePropertyChanged("FinishTime");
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
        public short ExceptionMap {
            get {
                return this.ExceptionMapField;
            }
            set {
                if ((this.ExceptionMapField.Equals(value) != true)) {
                    this.ExceptionMapField = value;
                    this.RaisePropertyChanged("ExceptionMap");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string ExceptionCode {
            get {
                return this.ExceptionCodeField;
            }
            set {
                if ((object.ReferenceEquals(this.ExceptionCodeField, value) != true)) {
                    this.ExceptionCodeField = value;
                    this.RaisePropertyChanged("ExceptionCode");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public ProcessIdentity OwnerProcess {
            get {
                return this.OwnerProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.OwnerProcessField, value) != true)) {
                    this.OwnerProcessField = value;
                    this.RaisePropertyChanged("OwnerProcess");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public ResourceIdentity JobCreator {
            get {
                return this.JobCreatorField;
            }
            set {
                if ((object.ReferenceEquals(this.JobCreatorField, value) != true)) {
                    this.JobCreatorField = value;
                    this.RaisePropertyChanged("JobCreator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public ServerIdentity ServerIdentity {
            get {
                return this.ServerIdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.ServerIdentityField, value) != true)) {
                    this.ServerIdentityField = value;
                    this.RaisePropertyChanged("ServerIdentity");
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
