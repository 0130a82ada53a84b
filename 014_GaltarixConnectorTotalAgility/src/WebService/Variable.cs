namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobs))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo))]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableDisplayName[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProgressDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobDetails[]))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Milestones))]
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
    [System.Runtime.Serialization.DataContractAttribute(Name="Variable", Namespace="http://workflow-vendor.example/webservices/spp")]
    public class Variable : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NameField;
        
        private short TypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private object ValueField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
    [System.Runtime.Serialization.DataContractAttribute(Name="TransactionalInfo", Namespace="http://workflow-vendor.example/webservices/spp")]
    public class TransactionalInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProgIdField;
        
        private short MethodNoField;
        
        private short NoOfParamsField;
        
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
        public string ProgId {
            get {
                return this.ProgIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ProgIdField, value) != true)) {
                    this.ProgIdField = value;
                    this.RaisePropertyChanged("ProgId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short MethodNo {
            get {
                return this.MethodNoField;
            }
            set {
                if ((this.MethodNoField.Equals(value) != true)) {
                    this.MethodNoField = value;
                    this.RaisePropertyChanged("MethodNo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short NoOfParams {
            get {
                return this.NoOfParamsField;
            }
            set {
                if ((this.NoOfParamsField.Equals(value) != true)) {
                    this.NoOfParamsField = value;
                    this.RaisePropertyChanged("NoOfParams");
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
