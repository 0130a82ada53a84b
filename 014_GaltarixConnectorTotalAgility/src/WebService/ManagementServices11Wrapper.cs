namespace Galtarix.Connector.TotalAgility.WebService {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Milestones", Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableDisplayName[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Notes2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Notes2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NoteType[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NoteType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RootSubCategory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RootSubCategory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessUnit[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessUnit))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CRMEntities[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CRMEntities))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityRuntimeInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityRuntimeInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExpectedDuration))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleInput[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleInput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleOutput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleOutput[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityFilterCriteria))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterConfig))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NextActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitySummaryInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverview2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverviewData2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverviewData2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TimePeriod))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PendingActivity3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionalInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionalInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ArrayOfString))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PendingActivity4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableUpdate[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableUpdate))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkQueue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkQActivity[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkQActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScheduleVariable[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScheduleVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobScheduleDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobScheduleInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SchedulePageInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SchedulePageDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SchedulePageDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValueInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValueInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CreateNewJobSyncDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ArrayOfAnyType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ArrayOfAnyType[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity5[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity5))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQueue7))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity6[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedWorkQActivity6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MapVersionDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MapVersionDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableDisplayName))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProgressDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobs))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobs2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobs3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterConfig2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterInfo2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilterInfo2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Milestones[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleMember[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleMember))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Events))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Events[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Notes))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Notes[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RaiseEventVars[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RaiseEventVars))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StateHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StateHistory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverview))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverviewData[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkqueueOverviewData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessMapDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessMapDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PendingActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SessionDetailsEntity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PendingActivity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(LogonDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties6))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties7))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityHistory3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties8))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessInitialisation))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityInfo2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MTSResourceDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MTSResourceDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(MinJobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessMapData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessMapData[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EmbeddedProcessList[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EmbeddedProcessList))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableWithCategory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableWithCategory[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus2[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceDetail[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceDetail))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivitiesForStatus3[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobStatusDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobStatusDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EngineDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EngineDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo))]
    public class Milestones : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string MilestoneField;
        
        private System.DateTime TargetTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private object ActualTimeField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string Milestone {
            get {
                return this.MilestoneField;
            }
            set {
                if ((object.ReferenceEquals(this.MilestoneField, value) != true)) {
                    this.MilestoneField = value;
                    this.RaisePropertyChanged("Milestone");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.DateTime TargetTime {
            get {
                return this.TargetTimeField;
            }
            set {
                if ((this.TargetTimeField.Equals(value) != true)) {
                    this.TargetTimeField = value;
                    this.RaisePropertyChanged("TargetTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public object ActualTime {
            get {
                return this.ActualTimeField;
            }
            set {
                if ((object.ReferenceEquals(this.ActualTimeField, value) != true)) {
                    this.ActualTimeField = value;
                    this.RaisePropertyChanged("ActualTime");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="RoleInfo", Namespace="http://singularity.co.uk/webservices/spp")]
    public class RoleInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short RoleTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RoleNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RoleIDField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private RoleMember[] RoleMembersField;
        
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
        public short RoleType {
            get {
                return this.RoleTypeField;
            }
            set {
                if ((this.RoleTypeField.Equals(value) != true)) {
                    this.RoleTypeField = value;
                    this.RaisePropertyChanged("RoleType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string RoleName {
            get {
                return this.RoleNameField;
            }
            set {
                if ((object.ReferenceEquals(this.RoleNameField, value) != true)) {
                    this.RoleNameField = value;
                    this.RaisePropertyChanged("RoleName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string RoleID {
            get {
                return this.RoleIDField;
            }
            set {
                if ((object.ReferenceEquals(this.RoleIDField, value) != true)) {
                    this.RoleIDField = value;
                    this.RaisePropertyChanged("RoleID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public RoleMember[] RoleMembers {
            get {
                return this.RoleMembersField;
            }
            set {
                if ((object.ReferenceEquals(this.RoleMembersField, value) != true)) {
                    this.RoleMembersField = value;
                    this.RaisePropertyChanged("RoleMembers");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="RoleMember", Namespace="http://singularity.co.uk/webservices/spp")]
    public class RoleMember : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RoleMemberIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string RoleMemberNameField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string RoleMemberId {
            get {
                return this.RoleMemberIdField;
            }
            set {
                if ((object.ReferenceEquals(this.RoleMemberIdField, value) != true)) {
                    this.RoleMemberIdField = value;
                    this.RaisePropertyChanged("RoleMemberId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string RoleMemberName {
            get {
                return this.RoleMemberNameField;
            }
            set {
                if ((object.ReferenceEquals(this.RoleMemberNameField, value) != true)) {
                    this.RoleMemberNameField = value;
                    this.RaisePropertyChanged("RoleMemberName");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="Events", Namespace="http://singularity.co.uk/webservices/spp")]
    public class Events : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EventField;
        
        private System.DateTime RaiseDateTimeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EventSourceField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string Event {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.DateTime RaiseDateTime {
            get {
                return this.RaiseDateTimeField;
            }
            set {
                if ((this.RaiseDateTimeField.Equals(value) != true)) {
                    this.RaiseDateTimeField = value;
                    this.RaisePropertyChanged("RaiseDateTime");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string EventSource {
            get {
                return this.EventSourceField;
            }
            set {
                if ((object.ReferenceEquals(this.EventSourceField, value) != true)) {
                    this.EventSourceField = value;
                    this.RaisePropertyChanged("EventSource");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="Notes", Namespace="http://singularity.co.uk/webservices/spp")]
    public class Notes : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreatorField;
        
        private System.DateTime CreationDateField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NoteField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourceIdField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string Creator {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string Note {
            get {
                return this.NoteField;
            }
            set {
                if ((object.ReferenceEquals(this.NoteField, value) != true)) {
                    this.NoteField = value;
                    this.RaisePropertyChanged("Note");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ResourceId {
            get {
                return this.ResourceIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceIdField, value) != true)) {
                    this.ResourceIdField = value;
                    this.RaisePropertyChanged("ResourceId");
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
