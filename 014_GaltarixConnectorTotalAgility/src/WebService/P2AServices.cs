namespace Galtarix.Connector.TotalAgility.WebService {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="WorkqueueOverviewData", Namespace="http://singularity.co.uk/webservices/spp")]
    public class WorkqueueOverviewData : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string WorkqueueDefinitionNameField;
        
        private int IndividualWorkLoadTotalSecondsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.TimePeriod IndividualWorkLoadField;
        
        private int IndividualActivityCountField;
        
        private int CombinedWorkLoadTotalSecondsField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.TimePeriod CombinedWorkLoadField;
        
        private int CombinedActivityCountField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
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
        public string WorkqueueDefinitionName {
            get {
                return this.WorkqueueDefinitionNameField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkqueueDefinitionNameField, value) != true)) {
                    this.WorkqueueDefinitionNameField = value;
                    this.RaisePropertyChanged("WorkqueueDefinitionName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public int IndividualWorkLoadTotalSeconds {
            get {
                return this.IndividualWorkLoadTotalSecondsField;
            }
            set {
                if ((this.IndividualWorkLoadTotalSecondsField.Equals(value) != true)) {
                    this.IndividualWorkLoadTotalSecondsField = value;
                    this.RaisePropertyChanged("IndividualWorkLoadTotalSeconds");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public Galtarix.Connector.TotalAgility.WebService.TimePeriod IndividualWorkLoad {
            get {
                return this.IndividualWorkLoadField;
            }
            set {
                if ((object.ReferenceEquals(this.IndividualWorkLoadField, value) != true)) {
                    this.IndividualWorkLoadField = value;
                    this.RaisePropertyChanged("IndividualWorkLoad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int IndividualActivityCount {
            get {
                return this.IndividualActivityCountField;
            }
            set {
                if ((this.IndividualActivityCountField.Equals(value) != true)) {
                    this.IndividualActivityCountField = value;
                    this.RaisePropertyChanged("IndividualActivityCount");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public int CombinedWorkLoadTotalSeconds {
            get {
                return this.CombinedWorkLoadTotalSecondsField;
            }
            set {
                if ((this.CombinedWorkLoadTotalSecondsField.Equals(value) != true)) {
                    this.CombinedWorkLoadTotalSecondsField = value;
                    this.RaisePropertyChanged("CombinedWorkLoadTotalSeconds");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public Galtarix.Connector.TotalAgility.WebService.TimePeriod CombinedWorkLoad {
            get {
                return this.CombinedWorkLoadField;
            }
            set {
                if ((object.ReferenceEquals(this.CombinedWorkLoadField, value) != true)) {
                    this.CombinedWorkLoadField = value;
                    this.RaisePropertyChanged("CombinedWorkLoad");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public int CombinedActivityCount {
            get {
                return this.CombinedActivityCountField;
            }
            set {
                if ((this.CombinedActivityCountField.Equals(value) != true)) {
                    this.CombinedActivityCountField = value;
                    this.RaisePropertyChanged("CombinedActivityCount");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessMapDetails", Namespace="http://singularity.co.uk/webservices/spp")]
    public class ProcessMapDetails : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessIdField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessNameField;
        
        private double VersionField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourceNameField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string HelpTextField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string LastModifiedByField;
        
        private short AlgorithmField;
        
        private short ArrowTypeField;
        
        private short ArrowWeightingField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CategoryField;
        
        private int TargetInSecsField;
        
        private short PriorityField;
        
        private short TransactionalField;
        
        private int BackgroundField;
        
        private double CostField;
        
        private System.DateTime CreateDateField;
        
        private System.DateTime ChangeDateField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DescriptionField;
        
        private short StatusInDBField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AuthorIdField;
        
        private bool StraightThroughField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string WorkQueueDefinitionField;
        
        private double BudgetField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DynaminBudgetField;
        
        private short ProcessTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssociatedCaseIDField;
        
        private short VariablePrefixField;
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=5)]
        public string LastModifiedBy {
            get {
                return this.LastModifiedByField;
            }
            set {
                if ((object.ReferenceEquals(this.LastModifiedByField, value) != true)) {
                    this.LastModifiedByField = value;
                    this.RaisePropertyChanged("LastModifiedBy");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public short Algorithm {
            get {
                return this.AlgorithmField;
            }
            set {
                if ((this.AlgorithmField.Equals(value) != true)) {
                    this.AlgorithmField = value;
                    this.RaisePropertyChanged("Algorithm");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public short ArrowType {
            get {
                return this.ArrowTypeField;
            }
            set {
                if ((this.ArrowTypeField.Equals(value) != true)) {
                    this.ArrowTypeField = value;
                    this.RaisePropertyChanged("ArrowType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public short ArrowWeighting {
            get {
                return this.ArrowWeightingField;
            }
            set {
                if ((this.ArrowWeightingField.Equals(value) != true)) {
                    this.ArrowWeightingField = value;
                    this.RaisePropertyChanged("ArrowWeighting");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
        public string Category {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public int TargetInSecs {
            get {
                return this.TargetInSecsField;
            }
            set {
                if ((this.TargetInSecsField.Equals(value) != true)) {
                    this.TargetInSecsField = value;
                    this.RaisePropertyChanged("TargetInSecs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public short Transactional {
            get {
                return this.TransactionalField;
            }
            set {
                if ((this.TransactionalField.Equals(value) != true)) {
                    this.TransactionalField = value;
                    this.RaisePropertyChanged("Transactional");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public int Background {
            get {
                return this.BackgroundField;
            }
            set {
                if ((this.BackgroundField.Equals(value) != true)) {
                    this.BackgroundField = value;
                    this.RaisePropertyChanged("Background");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public double Cost {
            get {
                return this.CostField;
            }
            set {
                if ((this.CostField.Equals(value) != true)) {
                    this.CostField = value;
                    this.RaisePropertyChanged("Cost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public System.DateTime CreateDate {
            get {
                return this.CreateDateField;
            }
            set {
                if ((this.CreateDateField.Equals(value) != true)) {
                    this.CreateDateField = value;
                    this.RaisePropertyChanged("CreateDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public System.DateTime ChangeDate {
            get {
                return this.ChangeDateField;
            }
            set {
                if ((this.ChangeDateField.Equals(value) != true)) {
                    this.ChangeDateField = value;
                    this.RaisePropertyChanged("ChangeDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=17)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public short StatusInDB {
            get {
                return this.StatusInDBField;
            }
            set {
                if ((this.StatusInDBField.Equals(value) != true)) {
                    this.StatusInDBField = value;
                    this.RaisePropertyChanged("StatusInDB");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=19)]
        public string AuthorId {
            get {
                return this.AuthorIdField;
            }
            set {
                if ((object.ReferenceEquals(this.AuthorIdField, value) != true)) {
                    this.AuthorIdField = value;
                    this.RaisePropertyChanged("AuthorId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public bool StraightThrough {
            get {
                return this.StraightThroughField;
            }
            set {
                if ((this.StraightThroughField.Equals(value) != true)) {
                    this.StraightThroughField = value;
                    this.RaisePropertyChanged("StraightThrough");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=21)]
        public string WorkQueueDefinition {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public double Budget {
            get {
                return this.BudgetField;
            }
            set {
                if ((this.BudgetField.Equals(value) != true)) {
                    this.BudgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=23)]
        public string DynaminBudget {
            get {
                return this.DynaminBudgetField;
            }
            set {
                if ((object.ReferenceEquals(this.DynaminBudgetField, value) != true)) {
                    this.DynaminBudgetField = value;
                    this.RaisePropertyChanged("DynaminBudget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public short ProcessType {
            get {
                return this.ProcessTypeField;
            }
            set {
                if ((this.ProcessTypeField.Equals(value) != true)) {
                    this.ProcessTypeField = value;
                    this.RaisePropertyChanged("ProcessType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=25)]
        public string AssociatedCaseID {
            get {
                return this.AssociatedCaseIDField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedCaseIDField, value) != true)) {
                    this.AssociatedCaseIDField = value;
                    this.RaisePropertyChanged("AssociatedCaseID");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public short VariablePrefix {
            get {
                return this.VariablePrefixField;
            }
            set {
                if ((this.VariablePrefixField.Equals(value) != true)) {
                    this.VariablePrefixField = value;
                    this.RaisePropertyChanged("VariablePrefix");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="PendingActivity", Namespace="http://singularity.co.uk/webservices/spp")]
    public class PendingActivity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable[] InputVariablesField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private Galtarix.Connector.TotalAgility.WebService.Variable[] OutputVariablesField;
        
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
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJJobTypeField;
        
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string CNJRefTypeField;
        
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
        
        private System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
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
        public Galtarix.Connector.TotalAgility.WebService.Variable[] InputVariables {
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
        public Galtarix.Connector.TotalAgility.WebService.Variable[] OutputVariables {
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=12)]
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2;
                do {
                    PropertyChangedHandler2 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler3 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler2, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler3, PropertyChangedHandler2);
                }
                    while ((object.ReferenceEquals(PropertyChangedHandler, PropertyChangedHandler2) != true));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
