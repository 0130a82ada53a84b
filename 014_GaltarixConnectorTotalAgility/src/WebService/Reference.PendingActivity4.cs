#pragma warning disable 1591

namespace Galtarix.Connector.TotalAgility.WebService {
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="PendingActivity4", Namespace="http://singularity.co.uk/webservices/spp")]
    public class PendingActivity4 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable2[] InputVariablesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable2[] OutputVariablesField;
        
        private short ActivityTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ActivityNameField;
        
        private System.DateTime DueDateField;
        
        private short PriorityField;
        
        private short MethodNoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProgIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreateNewJobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJVarIdField;
        
        private short CNJJobTypeField;
        
        private short CNJRefTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable[] CNJInitVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable[] CNJOutVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptProgIdField;
        
        private bool UseScriptPreLoadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PreloadScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssocFileField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.TransactionalInfo[] transInfoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.ArrayOfString ReferencesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string StartMethodField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClassNamespaceField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CurrentProcessIDField;
        
        private double CurrentVersionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormSectionsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FormField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CustomDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string HelpTextField;
        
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
        public Galtarix.Connector.TotalAgility.WebService.Variable2[] InputVariables {
            get {
                return this.InputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InputVariablesField, value) != true)) {
                    this.InputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public Galtarix.Connector.TotalAgility.WebService.Variable2[] OutputVariables {
            get {
                return this.OutputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputVariablesField, value) != true)) {
                    this.OutputVariablesField = value;
                    this.RaisePropertyChanged("OutputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short ActivityType {
            get {
                return this.ActivityTypeField;
            }
            set {
                if ((this.ActivityTypeField.Equals(value) != true)) {
                    this.ActivityTypeField = value;
                    this.RaisePropertyChanged("ActivityType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string ActivityName {
            get {
                return this.ActivityNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ActivityNameField, value) != true)) {
                    this.ActivityNameField = value;
                    this.RaisePropertyChanged("ActivityName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
        public string Script {
            get {
                return this.ScriptField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptField, value) != true)) {
                    this.ScriptField = value;
                    this.RaisePropertyChanged("Script");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string CreateNewJobId {
            get {
                return this.CreateNewJobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateNewJobIdField, value) != true)) {
                    this.CreateNewJobIdField = value;
                    this.RaisePropertyChanged("CreateNewJobId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
        public string CNJVarId {
            get {
                return this.CNJVarIdField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJVarIdField, value) != true)) {
                    this.CNJVarIdField = value;
                    this.RaisePropertyChanged("CNJVarId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public short CNJJobType {
            get {
                return this.CNJJobTypeField;
            }
            set {
                if ((this.CNJJobTypeField.Equals(value) != true)) {
                    this.CNJJobTypeField = value;
                    this.RaisePropertyChanged("CNJJobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public short CNJRefType {
            get {
                return this.CNJRefTypeField;
            }
            set {
                if ((this.CNJRefTypeField.Equals(value) != true)) {
                    this.CNJRefTypeField = value;
                    this.RaisePropertyChanged("CNJRefType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
        public Galtarix.Connector.TotalAgility.WebService.Variable[] CNJInitVars {
            get {
                return this.CNJInitVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJInitVarsField, value) != true)) {
                    this.CNJInitVarsField = value;
                    this.RaisePropertyChanged("CNJInitVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
        public Galtarix.Connector.TotalAgility.WebService.Variable[] CNJOutVars {
            get {
                return this.CNJOutVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJOutVarsField, value) != true)) {
                    this.CNJOutVarsField = value;
                    this.RaisePropertyChanged("CNJOutVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string ScriptProgId {
            get {
                return this.ScriptProgIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptProgIdField, value) != true)) {
                    this.ScriptProgIdField = value;
                    this.RaisePropertyChanged("ScriptProgId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public bool UseScriptPreLoad {
            get {
                return this.UseScriptPreLoadField;
            }
            set {
                if ((this.UseScriptPreLoadField.Equals(value) != true)) {
                    this.UseScriptPreLoadField = value;
                    this.RaisePropertyChanged("UseScriptPreLoad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public string PreloadScript {
            get {
                return this.PreloadScriptField;
            }
            set {
                if ((object.ReferenceEquals(this.PreloadScriptField, value) != true)) {
                    this.PreloadScriptField = value;
                    this.RaisePropertyChanged("PreloadScript");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public string AssocFile {
            get {
                return this.AssocFileField;
            }
            set {
                if ((object.ReferenceEquals(this.AssocFileField, value) != true)) {
                    this.AssocFileField = value;
                    this.RaisePropertyChanged("AssocFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public Galtarix.Connector.TotalAgility.WebService.TransactionalInfo[] transInfo {
            get {
                return this.transInfoField;
            }
            set {
                if ((object.ReferenceEquals(this.transInfoField, value) != true)) {
                    this.transInfoField = value;
                    this.RaisePropertyChanged("transInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=20)]
        public Galtarix.Connector.TotalAgility.WebService.ArrayOfString References {
            get {
                return this.ReferencesField;
            }
            set {
                if ((object.ReferenceEquals(this.ReferencesField, value) != true)) {
                    this.ReferencesField = value;
                    this.RaisePropertyChanged("References");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public string StartMethod {
            get {
                return this.StartMethodField;
            }
            set {
                if ((object.ReferenceEquals(this.StartMethodField, value) != true)) {
                    this.StartMethodField = value;
                    this.RaisePropertyChanged("StartMethod");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
        public string ClassNamespace {
            get {
                return this.ClassNamespaceField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassNamespaceField, value) != true)) {
                    this.ClassNamespaceField = value;
                    this.RaisePropertyChanged("ClassNamespace");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=23)]
        public string CurrentProcessID {
            get {
                return this.CurrentProcessIDField;
            }
            set {
                if ((object.ReferenceEquals(this.CurrentProcessIDField, value) != true)) {
                    this.CurrentProcessIDField = value;
                    this.RaisePropertyChanged("CurrentProcessID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public double CurrentVersion {
            get {
                return this.CurrentVersionField;
            }
            set {
                if ((this.CurrentVersionField.Equals(value) != true)) {
                    this.CurrentVersionField = value;
                    this.RaisePropertyChanged("CurrentVersion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=25)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=26)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=27)]
        public string CustomData {
            get {
                return this.CustomDataField;
            }
            set {
                if ((object.ReferenceEquals(this.CustomDataField, value) != true)) {
                    this.CustomDataField = value;
                    this.RaisePropertyChanged("CustomData");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=28)]
        public string HelpText {
            get {
                return this.HelpTextField;
            }
            set {
                if ((object.ReferenceEquals(this.HelpTextField, value) != true)) {
                    this.HelpTextField = value;
                    this.RaisePropertyChanged("HelpText");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="VariableUpdate", Namespace="http://singularity.co.uk/webservices/spp")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedMetaFieldDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkersInfo))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVarHistoryDetails[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtendedJobs))]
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
    public class VariableUpdate : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string VariableIdField;
        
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
        public string VariableId {
            get {
                return this.VariableIdField;
            }
            set {
                if ((object.ReferenceEquals(this.VariableIdField, value) != true)) {
                    this.VariableIdField = value;
                    this.RaisePropertyChanged("VariableId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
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
}

#pragma warning restore 1591
