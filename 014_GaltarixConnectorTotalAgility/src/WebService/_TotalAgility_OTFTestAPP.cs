namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityInfo", Namespace="http://workflow.example/webservices/spp")]
    public class ActivityInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmbeddedProcessIdField;
        
        private short EmbeddedProcessCountField;
        
        private short NodeIdField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] InputVariablesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] OutputVariablesField;
        
        private short ActivityTypeField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ActivityNameField;
        
        private System.DateTime DueDateField;
        
        private short PriorityField;
        
        private short MethodNoField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProgIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreateNewJobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJVarIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJJobTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJRefTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] CreateNewJobVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] CreateNewJobOutVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptProgIdField;
        
        private bool UseScriptPreLoadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PreloadScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssocFileField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private TransactionalInfo[] transactionalInfoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ArrayOfString ReferencesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string StartMethodField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClassNamespaceField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CurrentProcessIDField;
        
        private double CurrentVersionField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string EmbeddedProcessId {
            get {
                return this.EmbeddedProcessIdField;
            }
            set {
                if ((object.ReferenceEquals(this.EmbeddedProcessIdField, value) != true)) {
                    this.EmbeddedProcessIdField = value;
                    this.RaisePropertyChanged("EmbeddedProcessId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public Variable[] InputVariables {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public Variable[] OutputVariables {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string CNJJobType {
            get {
                return this.CNJJobTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJJobTypeField, value) != true)) {
                    this.CNJJobTypeField = value;
                    this.RaisePropertyChanged("CNJJobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string CNJRefType {
            get {
                return this.CNJRefTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJRefTypeField, value) != true)) {
                    this.CNJRefTypeField = value;
                    this.RaisePropertyChanged("CNJRefType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public Variable[] CreateNewJobVars {
            get {
                return this.CreateNewJobVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateNewJobVarsField, value) != true)) {
                    this.CreateNewJobVarsField = value;
                    this.RaisePropertyChanged("CreateNewJobVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public Variable[] CreateNewJobOutVars {
            get {
                return this.CreateNewJobOutVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateNewJobOutVarsField, value) != true)) {
                    this.CreateNewJobOutVarsField = value;
                    this.RaisePropertyChanged("CreateNewJobOutVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=23)]
        public TransactionalInfo[] transactionalInfo {
            get {
                return this.transactionalInfoField;
            }
            set {
                if ((object.ReferenceEquals(this.transactionalInfoField, value) != true)) {
                    this.transactionalInfoField = value;
                    this.RaisePropertyChanged("transactionalInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=24)]
        public ArrayOfString References {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=25)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=26)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=27)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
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
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityInfo2", Namespace="http://workflow.example/webservices/spp")]
    public class ActivityInfo2 : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string EmbeddedProcessIdField;
        
        private short EmbeddedProcessCountField;
        
        private short NodeIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable2[] InputVariablesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable2[] OutputVariablesField;
        
        private short ActivityTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ActivityNameField;
        
        private System.DateTime DueDateField;
        
        private short PriorityField;
        
        private short MethodNoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProgIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CreateNewJobIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJVarIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJJobTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJRefTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] CreateNewJobVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Variable[] CreateNewJobOutVarsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ScriptProgIdField;
        
        private bool UseScriptPreLoadField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string PreloadScriptField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssocFileField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private TransactionalInfo[] transactionalInfoField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private ArrayOfString ReferencesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string StartMethodField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ClassNamespaceField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CurrentProcessIDField;
        
        private double CurrentVersionField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string EmbeddedProcessId {
            get {
                return this.EmbeddedProcessIdField;
            }
            set {
                if ((object.ReferenceEquals(this.EmbeddedProcessIdField, value) != true)) {
                    this.EmbeddedProcessIdField = value;
                    this.RaisePropertyChanged("EmbeddedProcessId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public Variable2[] InputVariables {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public Variable2[] OutputVariables {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=7)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=13)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=14)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=15)]
        public string CNJJobType {
            get {
                return this.CNJJobTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJJobTypeField, value) != true)) {
                    this.CNJJobTypeField = value;
                    this.RaisePropertyChanged("CNJJobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=16)]
        public string CNJRefType {
            get {
                return this.CNJRefTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.CNJRefTypeField, value) != true)) {
                    this.CNJRefTypeField = value;
                    this.RaisePropertyChanged("CNJRefType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
        public Variable[] CreateNewJobVars {
            get {
                return this.CreateNewJobVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateNewJobVarsField, value) != true)) {
                    this.CreateNewJobVarsField = value;
                    this.RaisePropertyChanged("CreateNewJobVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=18)]
        public Variable[] CreateNewJobOutVars {
            get {
                return this.CreateNewJobOutVarsField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateNewJobOutVarsField, value) != true)) {
                    this.CreateNewJobOutVarsField = value;
                    this.RaisePropertyChanged("CreateNewJobOutVars");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=22)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=23)]
        public TransactionalInfo[] transactionalInfo {
            get {
                return this.transactionalInfoField;
            }
            set {
                if ((object.ReferenceEquals(this.transactionalInfoField, value) != true)) {
                    this.transactionalInfoField = value;
                    this.RaisePropertyChanged("transactionalInfo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=24)]
        public ArrayOfString References {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=25)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=26)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=27)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
