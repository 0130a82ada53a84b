namespace Galtarix.Connector.TotalAgility.WebService
{
    using System.Diagnostics;
    using System.ComponentModel;
    using System.CodeDom.Compiler;
    using System.Runtime.Serialization;
    using System;

    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThroughAttribute()]
    [DataContractAttribute(Name="WorkQueue", Namespace="http://workflow.example/webservices/sdk")]
    [SerializableAttribute()]
    public class WorkQueue : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [OptionalFieldAttribute()]
        private WorkQActivity[] workqActivityField;
        
        private System.DateTime LastDueDateField;
        
        [BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false)]
        public WorkQActivity[] workqActivity {
            get {
                return this.workqActivityField;
            }
            set {
                if ((object.ReferenceEquals(this.workqActivityField, value) != true)) {
                    this.workqActivityField = value;
                    this.RaisePropertyChanged("workqActivity");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true, Order=1)]
        public System.DateTime LastDueDate {
            get {
                return this.LastDueDateField;
            }
            set {
                if ((this.LastDueDateField.Equals(value) != true)) {
                    this.LastDueDateField = value;
                    this.RaisePropertyChanged("LastDueDate");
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
    
        
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThroughAttribute()]
    [DataContractAttribute(Name="WorkQActivity", Namespace="http://workflow.example/webservices/sdk")]
    [SerializableAttribute()]
    public class WorkQActivity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [OptionalFieldAttribute()]
        private string NodeNameField;
        
        [OptionalFieldAttribute()]
        private string DescriptionField;
        
        private System.DateTime DueDateField;
        
        private short PriorityField;
        
        private short NodeIdField;
        
        private short EmbeddedProcessCountField;
        
        [OptionalFieldAttribute()]
        private string JobIdField;
        
        [OptionalFieldAttribute()]
        private string ProcessIdField;
        
        private double VersionField;
        
        [OptionalFieldAttribute()]
        private string ProcessNameField;
        
        [OptionalFieldAttribute()]
        private string ResourceNameField;
        
        [OptionalFieldAttribute()]
        private string AssociatedFileField;
        
        [BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false)]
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
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=1)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=2)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=5)]
        public short EmbeddedProcessCount {
            get {
                return this.EmbeddedProcessCountField;
            }
            set {
                if ((this.EmbeddedProcessCountField.Equals(value) != true)) {
                    this.EmbeddedProcessCountField = value;
                    this.RaisePropertyChanged("EmbeddedProcessCount");
                }
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=6)]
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
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=7)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=9)]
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
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string ResourceName {
            get {
                return this.ResourceNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceNameField, value) != true)) {
                    this.ResourceNameField = value;
                    this.RaisePropertyChanged("ResourceName");
                }
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThroughAttribute()]
    [DataContractAttribute(Name="ScheduleVariable", Namespace="http://workflow.example/webservices/sdk")]
    [SerializableAttribute()]
    [KnownType(typeof(Notes2[]))]
    [KnownType(typeof(ExtendedMetaFieldDetails))]
    [KnownType(typeof(ExtendedJobDetails[]))]
    [KnownType(typeof(ExtendedMetaFieldDetails[]))]
    [KnownType(typeof(ExtendedJobDetails))]
    [KnownType(typeof(ExtendedJobs))]
    [KnownType(typeof(WorkersInfo[]))]
    [KnownType(typeof(Notes2))]
    [KnownType(typeof(WorkersInfo))]
    [KnownType(typeof(NoteType))]
    [KnownType(typeof(RootSubCategory[]))]
    [KnownType(typeof(RootSubCategory))]
    [KnownType(typeof(BusinessUnit[]))]
    [KnownType(typeof(BusinessUnit))]
    [KnownType(typeof(CRMEntities[]))]
    [KnownType(typeof(CRMEntities))]
    [KnownType(typeof(ActivityRuntimeInfo[]))]
    [KnownType(typeof(ActivityRuntimeInfo))]
    [KnownType(typeof(ExpectedDuration))]
    [KnownType(typeof(BusinessRuleInput[]))]
    [KnownType(typeof(BusinessRuleInput))]
    [KnownType(typeof(BusinessRuleOutput))]
    [KnownType(typeof(BusinessRuleOutput[]))]
    [KnownType(typeof(ActivityFilterCriteria))]
    [KnownType(typeof(FieldFilterConfig))]
    [KnownType(typeof(FieldFilterInfo[]))]
    [KnownType(typeof(FieldFilterInfo))]
    [KnownType(typeof(NextActivity))]
    [KnownType(typeof(ActivitySummaryInfo))]
    [KnownType(typeof(WorkqueueOverview2))]
    [KnownType(typeof(WorkqueueOverviewData2[]))]
    [KnownType(typeof(WorkqueueOverviewData2))]
    [KnownType(typeof(TimePeriod))]
    [KnownType(typeof(PendingActivity3))]
    [KnownType(typeof(Variable2[]))]
    [KnownType(typeof(Variable2))]
    [KnownType(typeof(Variable[]))]
    [KnownType(typeof(Variable))]
    [KnownType(typeof(TransactionalInfo[]))]
    [KnownType(typeof(TransactionalInfo))]
    [KnownType(typeof(ArrayOfString))]
    [KnownType(typeof(PendingActivity4))]
    [KnownType(typeof(VariableUpdate[]))]
    [KnownType(typeof(VariableUpdate))]
    [KnownType(typeof(WorkQueue))]
    [KnownType(typeof(WorkQActivity[]))]
    [KnownType(typeof(WorkQActivity))]
    [KnownType(typeof(ScheduleVariable[]))]
    [KnownType(typeof(JobScheduleDetails))]
    [KnownType(typeof(JobScheduleInfo))]
    [KnownType(typeof(SchedulePageInfo))]
    [KnownType(typeof(SchedulePageDetails[]))]
    [KnownType(typeof(SchedulePageDetails))]
    [KnownType(typeof(VariableValueInfo))]
    [KnownType(typeof(VariableValueInfo[]))]
    [KnownType(typeof(CreateNewJobSyncDetails))]
    [KnownType(typeof(ArrayOfAnyType))]
    [KnownType(typeof(ArrayOfAnyType[]))]
    [KnownType(typeof(ExtendedWorkQueue))]
    [KnownType(typeof(ExtendedWorkQActivity[]))]
    [KnownType(typeof(ExtendedWorkQActivity))]
    [KnownType(typeof(ExtendedWorkQueue3))]
    [KnownType(typeof(ExtendedWorkQActivity2[]))]
    [KnownType(typeof(ExtendedWorkQActivity2))]
    [KnownType(typeof(ExtendedWorkQueue2))]
    [KnownType(typeof(ExtendedWorkQueue4))]
    [KnownType(typeof(ExtendedWorkQActivity3[]))]
    [KnownType(typeof(ExtendedWorkQActivity3))]
    [KnownType(typeof(ExtendedWorkQueue6))]
    [KnownType(typeof(ExtendedWorkQActivity5[]))]
    [KnownType(typeof(ExtendedWorkQActivity5))]
    [KnownType(typeof(ExtendedWorkQueue7))]
    [KnownType(typeof(ExtendedWorkQActivity6[]))]
    [KnownType(typeof(ExtendedWorkQActivity6))]
    [KnownType(typeof(MapVersionDetails))]
    [KnownType(typeof(MapVersionDetails[]))]
    [KnownType(typeof(VariableDisplayName))]
    [KnownType(typeof(VariableDisplayName[]))]
    [KnownType(typeof(ProgressDetails))]
    [KnownType(typeof(CNJActivityDetails[]))]
    [KnownType(typeof(CNJActivityDetails))]
    [KnownType(typeof(JobVarHistoryDetails))]
    [KnownType(typeof(JobVarHistoryDetails[]))]
    [KnownType(typeof(NoteType[]))]
    [KnownType(typeof(ExtendedJobs2))]
    [KnownType(typeof(ExtendedJobDetails2[]))]
    [KnownType(typeof(ExtendedJobDetails2))]
    [KnownType(typeof(ExtendedJobs3))]
    [KnownType(typeof(ExtendedJobDetails3[]))]
    [KnownType(typeof(ExtendedJobDetails3))]
    [KnownType(typeof(FieldFilterConfig2))]
    [KnownType(typeof(FieldFilterInfo2[]))]
    [KnownType(typeof(FieldFilterInfo2))]
    [KnownType(typeof(SubJobDetails))]
    [KnownType(typeof(ActivityHistory[]))]
    [KnownType(typeof(ActivityHistory))]
    [KnownType(typeof(ActivityHistory2))]
    [KnownType(typeof(ActivityHistory2[]))]
    [KnownType(typeof(Milestones))]
    [KnownType(typeof(Milestones[]))]
    [KnownType(typeof(RoleInfo))]
    [KnownType(typeof(RoleMember[]))]
    [KnownType(typeof(RoleMember))]
    [KnownType(typeof(RoleInfo[]))]
    [KnownType(typeof(Events))]
    [KnownType(typeof(Events[]))]
    [KnownType(typeof(Notes))]
    [KnownType(typeof(Notes[]))]
    [KnownType(typeof(JobInfo))]
    [KnownType(typeof(JobInfo[]))]
    [KnownType(typeof(RaiseEventVars[]))]
    [KnownType(typeof(RaiseEventVars))]
    [KnownType(typeof(StateHistory))]
    [KnownType(typeof(StateHistory[]))]
    [KnownType(typeof(WorkqueueOverview))]
    [KnownType(typeof(WorkqueueOverviewData[]))]
    [KnownType(typeof(WorkqueueOverviewData))]
    [KnownType(typeof(ProcessMapDetails))]
    [KnownType(typeof(ProcessMapDetails[]))]
    [KnownType(typeof(PendingActivity))]
    [KnownType(typeof(SessionDetailsEntity))]
    [KnownType(typeof(PendingActivity2))]
    [KnownType(typeof(LogonDetails))]
    [KnownType(typeof(JobProperties))]
    [KnownType(typeof(JobProperties3))]
    [KnownType(typeof(JobProperties4))]
    [KnownType(typeof(JobProperties6))]
    [KnownType(typeof(JobProperties7))]
    [KnownType(typeof(ActivityHistory3[]))]
    [KnownType(typeof(ActivityHistory3))]
    [KnownType(typeof(JobProperties8))]
    [KnownType(typeof(ProcessInitialisation))]
    [KnownType(typeof(ActivityInfo))]
    [KnownType(typeof(ActivityInfo2))]
    [KnownType(typeof(MTSResourceDetails))]
    [KnownType(typeof(MTSResourceDetails[]))]
    [KnownType(typeof(MinJobDetails))]
    [KnownType(typeof(CategoryDetails))]
    [KnownType(typeof(CategoryDetails[]))]
    [KnownType(typeof(ProcessMapData))]
    [KnownType(typeof(ProcessMapData[]))]
    [KnownType(typeof(EmbeddedProcessList[]))]
    [KnownType(typeof(EmbeddedProcessList))]
    [KnownType(typeof(VariableWithCategory))]
    [KnownType(typeof(VariableWithCategory[]))]
    [KnownType(typeof(ActivitiesForStatus))]
    [KnownType(typeof(ActivitiesForStatus[]))]
    [KnownType(typeof(ActivitiesForStatus2))]
    [KnownType(typeof(ActivitiesForStatus2[]))]
    [KnownType(typeof(ActivitiesForStatus3))]
    [KnownType(typeof(ResourceDetail[]))]
    [KnownType(typeof(ResourceDetail))]
    [KnownType(typeof(ActivitiesForStatus3[]))]
    [KnownType(typeof(JobDetails))]
    [KnownType(typeof(JobDetails[]))]
    [KnownType(typeof(JobStatusDetails))]
    [KnownType(typeof(JobStatusDetails[]))]
    [KnownType(typeof(EngineDetails))]
    [KnownType(typeof(EngineDetails[]))]
    
    public class ScheduleVariable : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [OptionalFieldAttribute()]
        private string NameField;
        
        private short TypeField;
        
        [OptionalFieldAttribute()]
        private object ValueField;
        
        [OptionalFieldAttribute()]
        private string ServerVariableNameField;
        
        [BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false)]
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
        
        [DataMemberAttribute(IsRequired=true)]
        public short Type {
            get {
                return this.TypeField;
            }
            set {
                if ((this.TypeField.Equals(value) != true)) {
                    this.TypeField = value;
                    this.RaisePropertyChanged("Type");
                }
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }
        
        [DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ServerVariableName {
            get {
                return this.ServerVariableNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ServerVariableNameField, value) != true)) {
                    this.ServerVariableNameField = value;
                    this.RaisePropertyChanged("ServerVariableName");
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
    
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThroughAttribute()]
    [DataContractAttribute(Name="JobScheduleDetails", Namespace="http://workflow.example/webservices/sdk")]
    [SerializableAttribute()]
    public class JobScheduleDetails : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private System.DateTime LastModifiedDateField;
        
        private int ScheduleIdField;
        
        [BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [DataMemberAttribute(IsRequired=true)]
        public System.DateTime LastModifiedDate {
            get {
                return this.LastModifiedDateField;
            }
            set {
                if ((this.LastModifiedDateField.Equals(value) != true)) {
                    this.LastModifiedDateField = value;
                    this.RaisePropertyChanged("LastModifiedDate");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true)]
        public int ScheduleId {
            get {
                return this.ScheduleIdField;
            }
            set {
                if ((this.ScheduleIdField.Equals(value) != true)) {
                    this.ScheduleIdField = value;
                    this.RaisePropertyChanged("ScheduleId");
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
