namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobWithDocumentsInitialization", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class JobWithDocumentsInitialization : JobInitialization {
        private RuntimeDocumentCollection RuntimeDocumentCollectionField;
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public RuntimeDocumentCollection RuntimeDocumentCollection {
            get {
                return this.RuntimeDocumentCollectionField;
            }
            set {
                if ((object.ReferenceEquals(this.RuntimeDocumentCollectionField, value) != true)) {
                    this.RuntimeDocumentCollectionField = value;
                    this.RaisePropertyChanged("RuntimeDocumentCollection");
                }
            }
        }
    }
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="RuntimeDocumentCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="RuntimeDocument")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RuntimeDocumentCollection : System.Collections.Generic.List<RuntimeDocument> {
    }
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeDocument", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RuntimeDocument : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        private string FilePathField;
        private string MimeTypeField;
        private byte[] DataField;
        private RuntimeFieldCollection RuntimeFieldsField;
        private string FolderIdField;
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DocumentTypeIdField;
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string FolderTypeIdField;
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private PageImageDataCollection PageImageDataCollectionField;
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
        public string FilePath {
            get {
                return this.FilePathField;
            }
            set {
                if ((object.ReferenceEquals(this.FilePathField, value) != true)) {
                    this.FilePathField = value;
                    this.RaisePropertyChanged("FilePath");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string MimeType {
            get {
                return this.MimeTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.MimeTypeField, value) != true)) {
                    this.MimeTypeField = value;
                    this.RaisePropertyChanged("MimeType");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public byte[] Data {
            get {
                return this.DataField;
            }
            set {
                if ((object.ReferenceEquals(this.DataField, value) != true)) {
                    this.DataField = value;
                    this.RaisePropertyChanged("Data");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public RuntimeFieldCollection RuntimeFields {
            get {
                return this.RuntimeFieldsField;
            }
            set {
                if ((object.ReferenceEquals(this.RuntimeFieldsField, value) != true)) {
                    this.RuntimeFieldsField = value;
                    this.RaisePropertyChanged("RuntimeFields");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string FolderId {
            get {
                return this.FolderIdField;
            }
            set {
                if ((object.ReferenceEquals(this.FolderIdField, value) != true)) {
                    this.FolderIdField = value;
                    this.RaisePropertyChanged("FolderId");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(Order=5)]
        public string DocumentTypeId {
            get {
                return this.DocumentTypeIdField;
            }
            set {
                if ((object.ReferenceEquals(this.DocumentTypeIdField, value) != true)) {
                    this.DocumentTypeIdField = value;
                    this.RaisePropertyChanged("DocumentTypeId");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(Order=6)]
        public string FolderTypeId {
            get {
                return this.FolderTypeIdField;
            }
            set {
                if ((object.ReferenceEquals(this.FolderTypeIdField, value) != true)) {
                    this.FolderTypeIdField = value;
                    this.RaisePropertyChanged("FolderTypeId");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(Order=7)]
        public PageImageDataCollection PageImageDataCollection {
            get {
                return this.PageImageDataCollectionField;
            }
            set {
                if ((object.ReferenceEquals(this.PageImageDataCollectionField, value) != true)) {
                    this.PageImageDataCollectionField = value;
                    this.RaisePropertyChanged("PageImageDataCollection");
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
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="RuntimeFieldCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="RuntimeField")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RuntimeFieldCollection : System.Collections.Generic.List<RuntimeField> {
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeField", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SkinEvaluationOptions))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(InputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(InputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocumentCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocument))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StateHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Role))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNoteFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo))]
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
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessViewerData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(OnHoldOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(NoteInfo))]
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
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RuntimeField : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        private string IdField;
        private int TableRowField;
        private int TableColumnField;
        private object ValueField;
        private string NameField;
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
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int TableRow {
            get {
                return this.TableRowField;
            }
            set {
                if ((this.TableRowField.Equals(value) != true)) {
                    this.TableRowField = value;
                    this.RaisePropertyChanged("TableRow");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public int TableColumn {
            get {
                return this.TableColumnField;
            }
            set {
                if ((this.TableColumnField.Equals(value) != true)) {
                    this.TableColumnField = value;
                    this.RaisePropertyChanged("TableColumn");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeFieldData", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class RuntimeFieldData : RuntimeField {
        private double ConfidenceField;
        private bool InheritedField;
        private bool IsFolderField;
        private bool IsReadOnlyField;
        private int NumKeyStrokesField;
        private RuntimeTableField TableField;
        private short FieldTypeField;
        private string ValidValueField;
        private System.Nullable<System.DateTime> DateValueField;
        private System.Nullable<double> DoubleValueField;
        private string ErrorDescriptionField;
        private bool ExtractionConfidentField;
        private bool ForcedValidField;
        private string ForcedValidDescriptionField;
        private int PageIndexField;
        private bool ValidField;
        private bool VerifiedField;
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public double Confidence {
            get {
                return this.ConfidenceField;
            }
            set {
                if ((this.ConfidenceField.Equals(value) != true)) {
                    this.ConfidenceField = value;
                    this.RaisePropertyChanged("Confidence");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool Inherited {
            get {
                return this.InheritedField;
            }
            set {
                if ((this.InheritedField.Equals(value) != true)) {
                    this.InheritedField = value;
                    this.RaisePropertyChanged("Inherited");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool IsFolder {
            get {
                return this.IsFolderField;
            }
            set {
                if ((this.IsFolderField.Equals(value) != true)) {
                    this.IsFolderField = value;
                    this.RaisePropertyChanged("IsFolder");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool IsReadOnly {
            get {
                return this.IsReadOnlyField;
            }
            set {
                if ((this.IsReadOnlyField.Equals(value) != true)) {
                    this.IsReadOnlyField = value;
                    this.RaisePropertyChanged("IsReadOnly");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int NumKeyStrokes {
            get {
                return this.NumKeyStrokesField;
            }
            set {
                if ((this.NumKeyStrokesField.Equals(value) != true)) {
                    this.NumKeyStrokesField = value;
                    this.RaisePropertyChanged("NumKeyStrokes");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public RuntimeTableField Table {
            get {
                return this.TableField;
            }
            set {
                if ((object.ReferenceEquals(this.TableField, value) != true)) {
                    this.TableField = value;
                    this.RaisePropertyChanged("Table");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public short FieldType {
            get {
                return this.FieldTypeField;
            }
            set {
                if ((this.FieldTypeField.Equals(value) != true)) {
                    this.FieldTypeField = value;
                    this.RaisePropertyChanged("FieldType");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string ValidValue {
            get {
                return this.ValidValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValidValueField, value) != true)) {
                    this.ValidValueField = value;
                    this.RaisePropertyChanged("ValidValue");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.Nullable<System.DateTime> DateValue {
            get {
                return this.DateValueField;
            }
            set {
                if ((this.DateValueField.Equals(value) != true)) {
                    this.DateValueField = value;
                    this.RaisePropertyChanged("DateValue");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public System.Nullable<double> DoubleValue {
            get {
                return this.DoubleValueField;
            }
            set {
                if ((this.DoubleValueField.Equals(value) != true)) {
                    this.DoubleValueField = value;
                    this.RaisePropertyChanged("DoubleValue");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string ErrorDescription {
            get {
                return this.ErrorDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorDescriptionField, value) != true)) {
                    this.ErrorDescriptionField = value;
                    this.RaisePropertyChanged("ErrorDescription");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public bool ExtractionConfident {
            get {
                return this.ExtractionConfidentField;
            }
            set {
                if ((this.ExtractionConfidentField.Equals(value) != true)) {
                    this.ExtractionConfidentField = value;
                    this.RaisePropertyChanged("ExtractionConfident");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool ForcedValid {
            get {
                return this.ForcedValidField;
            }
            set {
                if ((this.ForcedValidField.Equals(value) != true)) {
                    this.ForcedValidField = value;
                    this.RaisePropertyChanged("ForcedValid");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public string ForcedValidDescription {
            get {
                return this.ForcedValidDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ForcedValidDescriptionField, value) != true)) {
                    this.ForcedValidDescriptionField = value;
                    this.RaisePropertyChanged("ForcedValidDescription");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public int PageIndex {
            get {
                return this.PageIndexField;
            }
            set {
                if ((this.PageIndexField.Equals(value) != true)) {
                    this.PageIndexField = value;
                    this.RaisePropertyChanged("PageIndex");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool Valid {
            get {
                return this.ValidField;
            }
            set {
                if ((this.ValidField.Equals(value) != true)) {
                    this.ValidField = value;
                    this.RaisePropertyChanged("Valid");
                }
            }
        }
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public bool Verified {
            get {
                return this.VerifiedField;
            }
            set {
                if ((this.VerifiedField.Equals(value) != true)) {
                    this.VerifiedField = value;
                    this.RaisePropertyChanged("Verified");
                }
            }
        }
    }
}
