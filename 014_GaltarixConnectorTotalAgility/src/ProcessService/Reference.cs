namespace Galtarix.Connector.TotalAgility.ProcessService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using StringCollection = Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection;
    using System.Runtime.Serialization;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Skin", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class Skin : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string SkinIdField;
        
        private string ProcessIdField;
        
        private double ProcessVersionField;
        
        private string SkinNameField;
        
        private double VersionField;
        
        private string DescriptionField;
        
        private string AssemblyIdField;
        
        private string ResourceIdField;
        
        private string ResourceNameField;
        
        private string CategoryIdField;
        
        private string CategoryNameField;
        
        private string LastModifiedUserField;
        
        private System.DateTime LastModifiedDateField;
        
        private SkinPropertyData PropertyDataField;
        
        private SkinRule SkinRuleDataField;
        
        private bool LatestVersionField;
        
        private bool IgnoreDuplicateNameCheckField;
        
        private bool IsNewSkinField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LockedByResourceField;
        
        private SkinVariableCollection SkinProcessVariablesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.SkinNodeCollection SkinNodesField;
        
        private System.Nullable<System.DateTime> ActiveFromDateField;
        
        private System.Nullable<System.DateTime> ActiveToDateField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string SkinId {
            get {
                return this.SkinIdField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinIdField, value) != true)) {
                    this.SkinIdField = value;
                    this.RaisePropertyChanged("SkinId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public double ProcessVersion {
            get {
                return this.ProcessVersionField;
            }
            set {
                if ((this.ProcessVersionField.Equals(value) != true)) {
                    this.ProcessVersionField = value;
                    this.RaisePropertyChanged("ProcessVersion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string SkinName {
            get {
                return this.SkinNameField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinNameField, value) != true)) {
                    this.SkinNameField = value;
                    this.RaisePropertyChanged("SkinName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public string AssemblyId {
            get {
                return this.AssemblyIdField;
            }
            set {
                if ((object.ReferenceEquals(this.AssemblyIdField, value) != true)) {
                    this.AssemblyIdField = value;
                    this.RaisePropertyChanged("AssemblyId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public string CategoryId {
            get {
                return this.CategoryIdField;
            }
            set {
                if ((object.ReferenceEquals(this.CategoryIdField, value) != true)) {
                    this.CategoryIdField = value;
                    this.RaisePropertyChanged("CategoryId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string CategoryName {
            get {
                return this.CategoryNameField;
            }
            set {
                if ((object.ReferenceEquals(this.CategoryNameField, value) != true)) {
                    this.CategoryNameField = value;
                    this.RaisePropertyChanged("CategoryName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public string LastModifiedUser {
            get {
                return this.LastModifiedUserField;
            }
            set {
                if ((object.ReferenceEquals(this.LastModifiedUserField, value) != true)) {
                    this.LastModifiedUserField = value;
                    this.RaisePropertyChanged("LastModifiedUser");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public SkinPropertyData PropertyData {
            get {
                return this.PropertyDataField;
            }
            set {
                if ((object.ReferenceEquals(this.PropertyDataField, value) != true)) {
                    this.PropertyDataField = value;
                    this.RaisePropertyChanged("PropertyData");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public SkinRule SkinRuleData {
            get {
                return this.SkinRuleDataField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinRuleDataField, value) != true)) {
                    this.SkinRuleDataField = value;
                    this.RaisePropertyChanged("SkinRuleData");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool LatestVersion {
            get {
                return this.LatestVersionField;
            }
            set {
                if ((this.LatestVersionField.Equals(value) != true)) {
                    this.LatestVersionField = value;
                    this.RaisePropertyChanged("LatestVersion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public bool IgnoreDuplicateNameCheck {
            get {
                return this.IgnoreDuplicateNameCheckField;
            }
            set {
                if ((this.IgnoreDuplicateNameCheckField.Equals(value) != true)) {
                    this.IgnoreDuplicateNameCheckField = value;
                    this.RaisePropertyChanged("IgnoreDuplicateNameCheck");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public bool IsNewSkin {
            get {
                return this.IsNewSkinField;
            }
            set {
                if ((this.IsNewSkinField.Equals(value) != true)) {
                    this.IsNewSkinField = value;
                    this.RaisePropertyChanged("IsNewSkin");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LockedByResource {
            get {
                return this.LockedByResourceField;
            }
            set {
                if ((object.ReferenceEquals(this.LockedByResourceField, value) != true)) {
                    this.LockedByResourceField = value;
                    this.RaisePropertyChanged("LockedByResource");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public SkinVariableCollection SkinProcessVariables {
            get {
                return this.SkinProcessVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinProcessVariablesField, value) != true)) {
                    this.SkinProcessVariablesField = value;
                    this.RaisePropertyChanged("SkinProcessVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public Galtarix.Connector.TotalAgility.ProcessService.SkinNodeCollection SkinNodes {
            get {
                return this.SkinNodesField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinNodesField, value) != true)) {
                    this.SkinNodesField = value;
                    this.RaisePropertyChanged("SkinNodes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public System.Nullable<System.DateTime> ActiveFromDate {
            get {
                return this.ActiveFromDateField;
            }
            set {
                if ((this.ActiveFromDateField.Equals(value) != true)) {
                    this.ActiveFromDateField = value;
                    this.RaisePropertyChanged("ActiveFromDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public System.Nullable<System.DateTime> ActiveToDate {
            get {
                return this.ActiveToDateField;
            }
            set {
                if ((this.ActiveToDateField.Equals(value) != true)) {
                    this.ActiveToDateField = value;
                    this.RaisePropertyChanged("ActiveToDate");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SkinPropertyData", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class SkinPropertyData : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string DurationModifiedField;
        
        private string TriggersModifiedField;
        
        private string ExpectedCostModifiedField;
        
        private string RagSettingModifiedField;
        
        private string ProcessOwnerModifiedField;
        
        private System.Nullable<double> ExpectedCostField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Duration DurationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection TriggersField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.RagStatus RagField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity ProcessOwnerField;
        
        private string ThreadPoolModifiedField;
        
        private System.Nullable<short> ThreadPoolField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string DurationModified {
            get {
                return this.DurationModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.DurationModifiedField, value) != true)) {
                    this.DurationModifiedField = value;
                    this.RaisePropertyChanged("DurationModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string TriggersModified {
            get {
                return this.TriggersModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.TriggersModifiedField, value) != true)) {
                    this.TriggersModifiedField = value;
                    this.RaisePropertyChanged("TriggersModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string ExpectedCostModified {
            get {
                return this.ExpectedCostModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpectedCostModifiedField, value) != true)) {
                    this.ExpectedCostModifiedField = value;
                    this.RaisePropertyChanged("ExpectedCostModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string RagSettingModified {
            get {
                return this.RagSettingModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.RagSettingModifiedField, value) != true)) {
                    this.RagSettingModifiedField = value;
                    this.RaisePropertyChanged("RagSettingModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string ProcessOwnerModified {
            get {
                return this.ProcessOwnerModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessOwnerModifiedField, value) != true)) {
                    this.ProcessOwnerModifiedField = value;
                    this.RaisePropertyChanged("ProcessOwnerModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public System.Nullable<double> ExpectedCost {
            get {
                return this.ExpectedCostField;
            }
            set {
                if ((this.ExpectedCostField.Equals(value) != true)) {
                    this.ExpectedCostField = value;
                    this.RaisePropertyChanged("ExpectedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public Galtarix.Connector.TotalAgility.ProcessService.Duration Duration {
            get {
                return this.DurationField;
            }
            set {
                if ((object.ReferenceEquals(this.DurationField, value) != true)) {
                    this.DurationField = value;
                    this.RaisePropertyChanged("Duration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection Triggers {
            get {
                return this.TriggersField;
            }
            set {
                if ((object.ReferenceEquals(this.TriggersField, value) != true)) {
                    this.TriggersField = value;
                    this.RaisePropertyChanged("Triggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public Galtarix.Connector.TotalAgility.ProcessService.RagStatus Rag {
            get {
                return this.RagField;
            }
            set {
                if ((object.ReferenceEquals(this.RagField, value) != true)) {
                    this.RagField = value;
                    this.RaisePropertyChanged("Rag");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity ProcessOwner {
            get {
                return this.ProcessOwnerField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessOwnerField, value) != true)) {
                    this.ProcessOwnerField = value;
                    this.RaisePropertyChanged("ProcessOwner");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string ThreadPoolModified {
            get {
                return this.ThreadPoolModifiedField;
            }
            set {
                if ((object.ReferenceEquals(this.ThreadPoolModifiedField, value) != true)) {
                    this.ThreadPoolModifiedField = value;
                    this.RaisePropertyChanged("ThreadPoolModified");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public System.Nullable<short> ThreadPool {
            get {
                return this.ThreadPoolField;
            }
            set {
                if ((this.ThreadPoolField.Equals(value) != true)) {
                    this.ThreadPoolField = value;
                    this.RaisePropertyChanged("ThreadPool");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="SkinRule", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class SkinRule : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private SkinsCriterionCollection CriterionField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public SkinsCriterionCollection Criterion {
            get {
                return this.CriterionField;
            }
            set {
                if ((object.ReferenceEquals(this.CriterionField, value) != true)) {
                    this.CriterionField = value;
                    this.RaisePropertyChanged("Criterion");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="SkinsCriterionCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="CriterionSkin")]
    [System.SerializableAttribute()]
    public partial class SkinsCriterionCollection : System.Collections.Generic.List<CriterionSkin> {
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="CriterionSkin", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class CriterionSkin : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string varIdField;
        
        private short varTypeField;
        
        private string CompareOperatorField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Values valuesField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string varId {
            get {
                return this.varIdField;
            }
            set {
                if ((object.ReferenceEquals(this.varIdField, value) != true)) {
                    this.varIdField = value;
                    this.RaisePropertyChanged("varId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short varType {
            get {
                return this.varTypeField;
            }
            set {
                if ((this.varTypeField.Equals(value) != true)) {
                    this.varTypeField = value;
                    this.RaisePropertyChanged("varType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string CompareOperator {
            get {
                return this.CompareOperatorField;
            }
            set {
                if ((object.ReferenceEquals(this.CompareOperatorField, value) != true)) {
                    this.CompareOperatorField = value;
                    this.RaisePropertyChanged("CompareOperator");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Galtarix.Connector.TotalAgility.ProcessService.Values values {
            get {
                return this.valuesField;
            }
            set {
                if ((object.ReferenceEquals(this.valuesField, value) != true)) {
                    this.valuesField = value;
                    this.RaisePropertyChanged("values");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="Values", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class Values : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection valueField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.StringCollection value {
            get {
                return this.valueField;
            }
            set {
                if ((object.ReferenceEquals(this.valueField, value) != true)) {
                    this.valueField = value;
                    this.RaisePropertyChanged("value");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessInitialization", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public partial class ProcessInitialization : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ProcessInputVariableCollection InputVariablesField;
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ProcessInputVariableCollection InputVariables {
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
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
            remove {
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler = this.PropertyChangedField;
                System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler1;
                do {
                    PropertyChangedHandler1 = PropertyChangedHandler;
                    System.ComponentModel.PropertyChangedEventHandler PropertyChangedHandler2 = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(PropertyChangedHandler1, value)));
                    PropertyChangedHandler = System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChangedHandler2, PropertyChangedHandler1);
                }
                    while ((PropertyChangedHandler != PropertyChangedHandler1));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ProcessInputVariableCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ProcessInputVariable")]
    [System.SerializableAttribute()]
    public partial class ProcessInputVariableCollection : System.Collections.Generic.List<ProcessInputVariable> {
    }
}
