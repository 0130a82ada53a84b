namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ComplexVariableCell", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.StateIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.StateHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableCell))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PageImageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.UserService.BaseEnum))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.UserService.ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.TimePeriod))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableCellCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableRowCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableRow))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ChecklistVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.Variable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.EntityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.Grouping))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.GroupingIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.Duration))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.MilestoneIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.WorkQueueDefinitionIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.XmlExpression))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobMilestoneCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobMilestone))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobEventCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobEvent))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ResourceIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNoteCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNote))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeSlaStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NodeType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.InputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.InputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeDocumentCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeDocument))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeFieldData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeTableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PageImageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ActivityType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.CaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NoteInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SkinEvaluationOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OnHoldOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessViewerData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessActivityIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobCountFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobCountCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SubJobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ServerIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.FieldFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ScoreFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobList))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.MetaDataField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNoteFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.Role))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PurgeJobsOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OutputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OutputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SubJobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProgressOutput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpdatedVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpdatedVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInitialization2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SyncJob))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRole2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpgradeJobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProperties2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobSummaryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobsSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobsSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsProgressOutput))]
    public class ComplexVariableCell : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableIdentity2 MappedVariableField;
        
        private short VariableTypeField;
        
        private object ExplicitValueField;
        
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
        public Galtarix.Connector.TotalAgility.JobService.VariableIdentity2 MappedVariable {
            get {
                return this.MappedVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.MappedVariableField, value) != true)) {
                    this.MappedVariableField = value;
                    this.RaisePropertyChanged("MappedVariable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short VariableType {
            get {
                return this.VariableTypeField;
            }
            set {
                if ((this.VariableTypeField.Equals(value) != true)) {
                    this.VariableTypeField = value;
                    this.RaisePropertyChanged("VariableType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public object ExplicitValue {
            get {
                return this.ExplicitValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ExplicitValueField, value) != true)) {
                    this.ExplicitValueField = value;
                    this.RaisePropertyChanged("ExplicitValue");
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
    [System.Runtime.Serialization.DataContractAttribute(Name="VariableIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentity2))]
    public class VariableIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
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
    [System.Runtime.Serialization.DataContractAttribute(Name="VariableIdentity2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class VariableIdentity2 : Galtarix.Connector.TotalAgility.JobService.VariableIdentity {
        
        private double VersionField;
        
        private string OwnerIdField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string OwnerId {
            get {
                return this.OwnerIdField;
            }
            set {
                if ((object.ReferenceEquals(this.OwnerIdField, value) != true)) {
                    this.OwnerIdField = value;
                    this.RaisePropertyChanged("OwnerId");
                }
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ComplexVariableValue", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ComplexVariableValue : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.ComplexVariableRowCollection RowsField;
        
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
        public Galtarix.Connector.TotalAgility.JobService.ComplexVariableRowCollection Rows {
            get {
                return this.RowsField;
            }
            set {
                if ((object.ReferenceEquals(this.RowsField, value) != true)) {
                    this.RowsField = value;
                    this.RaisePropertyChanged("Rows");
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
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ComplexVariableRowCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ComplexVariableRow")]
    public class ComplexVariableRowCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.JobService.ComplexVariableRow> {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ComplexVariableRow", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ComplexVariableRow : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.ComplexVariableCellCollection CellsField;
        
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
        public Galtarix.Connector.TotalAgility.JobService.ComplexVariableCellCollection Cells {
            get {
                return this.CellsField;
            }
            set {
                if ((object.ReferenceEquals(this.CellsField, value) != true)) {
                    this.CellsField = value;
                    this.RaisePropertyChanged("Cells");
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
