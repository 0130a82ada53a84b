/*
 * Declares three data-contract classes that carry values between this connector and a workflow web
 * service: a variable's name, type code, display name and value, a job's progress, and one row of
 * activity details per node. ProgressDetails holds an array of CNJActivityDetails, and
 * VariableDisplayName declares the known types the serializer may meet inside its untyped Value.
 * Each class keeps every member in a private backing field. Setters store a new value only when it
 * differs from the old one, then raise PropertyChanged with the property's name. Each class also
 * keeps any unknown XML elements in ExtensionData, so they survive a read-then-write round trip.
 */
namespace Galtarix.Connector.TotalAgility.WebService {
    /// <summary>
    /// The KnownType list exists because Value is typed as object. The DataContractSerializer can
    /// only deserialize an xsi:type-tagged value whose type is declared here, such as a Variable or
    /// a TransactionalInfo array. Removing an entry makes replies that carry that type fail to
    /// deserialize.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="VariableDisplayName", Namespace="http://workflow.example/webservices/spp")]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionalInfo[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(TransactionalInfo))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableDisplayName[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProgressDetails))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CNJActivityDetails))]
    public class VariableDisplayName : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {

        /// <summary>
        /// NonSerialized keeps the extension data out of [Serializable] binary serialization. It is
        /// still round-tripped through the data-contract path by way of ExtensionData.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        /// <summary>
        /// OptionalField lets binary deserialization accept a stream that lacks this field, leaving
        /// it null.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NameField;

        /// <summary>
        /// No OptionalField here, so binary streams are expected to carry this value-type field.
        /// </summary>
        private short TypeField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DisplayNameField;

        /// <summary>
        /// Holds whatever the service sends, typed by the known-type list on the class, or null
        /// when the element is absent.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private object ValueField;
        
        /// <summary>
        /// The serializer fills this with elements it does not recognise and writes them back on
        /// output. Browsable(false) hides it from property grids.
        /// </summary>
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// Name and Type have no Order, so the serializer writes them first in alphabetical order.
        /// DisplayName (Order 2) and Value (Order 3) follow. An element that arrives out of this
        /// sequence is treated as unknown and lands in ExtensionData instead of its property.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public string Name {
            get {
                return this.NameField;
            }
            set {
                // Compares references, not contents. Assigning a distinct string instance with the
                // same text still stores it and raises the event.
                if ((object.ReferenceEquals(this.NameField, value) != true)) {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        /// <summary>
        /// IsRequired=true means deserialization throws if the element is missing. On output it is
        /// always written, even when the code is 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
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
        
        /// <summary>
        /// EmitDefaultValue=false drops the element from output when DisplayName is null. Reading a
        /// message without it leaves the property null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                // A value type assigned here is boxed into a new object on every assignment. So
                // setting the same number twice, for example 5 then 5, fails ReferenceEquals and
                // raises the event both times.
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }
        
        /// <summary>
        /// Subscribers receive the property name as it is spelled in each setter's string literal.
        /// Renaming a property without updating its literal breaks bindings that listen for it.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // The handler is copied to a local first. A subscriber removed on another thread
            // between the null check and the call therefore cannot cause a NullReferenceException.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Reports a job's status code and id along with per-activity details; it uses the same
    /// change-notification and extension-data scheme as VariableDisplayName.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="ProgressDetails", Namespace="http://workflow.example/webservices/spp")]
    public class ProgressDetails : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        /// <summary>
        /// Optional for binary deserialization; a stream without it leaves the array null.
        /// </summary>
        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private CNJActivityDetails[] cnjActivityDetailsField;

        /// <summary>
        /// A value-type field without OptionalField, expected in binary streams.
        /// </summary>
        private short JobStatusField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JobIdField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// With no Order, this member is written before JobStatus (Order 1) and JobId (Order 2).
        /// When null, it is omitted from output.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public CNJActivityDetails[] cnjActivityDetails {
            get {
                return this.cnjActivityDetailsField;
            }
            set {
                // Only replacing the array raises the event. Changing elements inside the same
                // array instance passes the reference check and notifies nobody.
                if ((object.ReferenceEquals(this.cnjActivityDetailsField, value) != true)) {
                    this.cnjActivityDetailsField = value;
                    this.RaisePropertyChanged("cnjActivityDetails");
                }
            }
        }
        
        /// <summary>
        /// Required on input and always written, even when the status code is 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short JobStatus {
            get {
                return this.JobStatusField;
            }
            set {
                if ((this.JobStatusField.Equals(value) != true)) {
                    this.JobStatusField = value;
                    this.RaisePropertyChanged("JobStatus");
                }
            }
        }
        
        /// <summary>
        /// Omitted from output when null; the last member in the ProgressDetails sequence.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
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
        
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        /// <summary>
        /// Copies the handler locally before invoking it, as VariableDisplayName does, so a
        /// concurrent unsubscribe cannot null it mid-call.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    /// <summary>
    /// Describes one activity node in a process. Its thirteen data members are serialized in a
    /// fixed sequence: NodeName first, since it has no Order, then Order 1 through 12. The
    /// value-type members are all marked IsRequired, while the strings may be absent.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="CNJActivityDetails", Namespace="http://workflow.example/webservices/spp")]
    public class CNJActivityDetails : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string NodeNameField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string DescriptionField;

        /// <summary>
        /// DueDate, Priority, NodeId, EmbeddedProcessCount, Version and MultipleResources have no
        /// OptionalField. Binary streams are expected to carry them.
        /// </summary>
        private System.DateTime DueDateField;

        private short PriorityField;

        private short NodeIdField;

        private short EmbeddedProcessCountField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessIdField;

        /// <summary>
        /// Stored as a double and compared with Equals in its setter, not with ==.
        /// </summary>
        private double VersionField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ProcessNameField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourceNameField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string AssociatedFileField;

        [global::System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ResourceIdField;

        /// <summary>
        /// The last backing field in the member sequence; its property has Order 12.
        /// </summary>
        private bool MultipleResourcesField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// The only member without Order, so it always leads the serialized element list.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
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
        
        /// <summary>
        /// Required: a reply missing DueDate fails to deserialize rather than defaulting to
        /// DateTime.MinValue.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime DueDate {
            get {
                return this.DueDateField;
            }
            set {
                // DateTime.Equals compares ticks only and ignores Kind. Assigning the same instant
                // with a different Kind, for example Utc instead of Local, is treated as no
                // change, so the new Kind is not stored.
                if ((this.DueDateField.Equals(value) != true)) {
                    this.DueDateField = value;
                    this.RaisePropertyChanged("DueDate");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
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
        
        /// <summary>
        /// Required like the other short members; a value of 0 is still written on output.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=6)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public double Version {
            get {
                return this.VersionField;
            }
            set {
                // Double.Equals treats NaN as equal to NaN, unlike ==. Assigning NaN to a Version
                // that is already NaN therefore stores nothing and raises no event.
                if ((this.VersionField.Equals(value) != true)) {
                    this.VersionField = value;
                    this.RaisePropertyChanged("Version");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=8)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=9)]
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
        
        /// <summary>
        /// Omitted from output when null; on input a missing element leaves the property null.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=10)]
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=11)]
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
        
        /// <summary>
        /// A bool is required and always written, so false is sent explicitly rather than left out.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool MultipleResources {
            get {
                return this.MultipleResourcesField;
            }
            set {
                if ((this.MultipleResourcesField.Equals(value) != true)) {
                    this.MultipleResourcesField = value;
                    this.RaisePropertyChanged("MultipleResources");
                }
            }
        }
        
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            // As in the other two classes, the local copy guards against the handler list becoming
            // null between the check and the call.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
