namespace Galtarix.Connector.TotalAgility.JobService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    using System.Diagnostics;



    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobMilestoneCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobMilestone")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobMilestoneCollection : System.Collections.Generic.List<JobMilestone> {
        
    }
    
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobEventCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobEvent")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobEventCollection : System.Collections.Generic.List<JobEvent> {
        
    }
    
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobRoleCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobRole")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobRoleCollection : System.Collections.Generic.List<JobRole> {
        
    }
    
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobHistoryCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobHistory")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobHistoryCollection : System.Collections.Generic.List<JobHistory> {
        
    }

    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="JobNoteCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="JobNote")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobNoteCollection : System.Collections.Generic.List<JobNote> {
        
    }

    [System.Runtime.Serialization.DataContractAttribute(Name="JobVariable", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(EntityIdentity))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ServerIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScoreFilter))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobsSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsProgressOutput))]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class JobVariable : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        private string IdField;
        private VariableType VariableTypeField;
        private object ValueField;
        private string DisplayNameField;
        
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
        public VariableType VariableType {
            get {
                return this.VariableTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.VariableTypeField, value) != true)) {
                    this.VariableTypeField = value;
                    this.RaisePropertyChanged("VariableType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string DisplayName {
            get {
                return this.DisplayNameField;
            }
            set {
                if ((object.ReferenceEquals(this.DisplayNameField, value) != true)) {
                    this.DisplayNameField = value;
                    this.RaisePropertyChanged("DisplayName");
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

    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ComplexVariableCellCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ComplexVariableCell")]
    [System.SerializableAttribute()]
    [DebuggerStepThrough()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    public class ComplexVariableCellCollection : System.Collections.Generic.List<ComplexVariableCell> {

    }
}
