/*
 * Defines the message shapes a process service exchanges through the data contract serializer: a
 * process exception record, a state with its percentage and action, the action's restart node and
 * business event, variable mappings, and two list types that carry mappings. Each class keeps its
 * wire data in private fields behind properties whose setters store a value only when it differs
 * from the current one and then raise PropertyChanged, so listeners see each edit. Objects nest by
 * reference: a State holds a StateIdentity and a StateAction, and a StateAction holds a
 * RestartAtNode, a BusinessEvent and the two mapping lists. A RestartAtNode can point to a parent
 * of its own type. Every data member is marked required, so XML that lacks one fails to
 * deserialize, while elements the contract does not declare are kept in ExtensionData and written
 * back out.
 */
namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;

    /// <summary>
    /// Describes an exception entry tied to a process: the owning process identity, a code, a name,
    /// a description and two short values. The contract Name is set explicitly, so renaming this C#
    /// class leaves the wire name unchanged. No DataMember gives its own Name, so renaming a
    /// property changes the element name the serializer reads and writes.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "ProcessException", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class ProcessException : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        /// <summary>
        /// Holds elements that an incoming message carried but this contract does not declare. The
        /// serializer fills it on read and emits its contents again on write, so a round trip
        /// through this class keeps them. NonSerialized affects only formatters that honour
        /// Serializable, not the data contract serializer.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity ProcessField;

        private string CodeField;

        private string NameField;

        private string DescriptionField;

        private short ServerOnlyField;

        private short AvailableToUseField;

        /// <summary>
        /// Required by IExtensibleDataObject. Browsable(false) hides it from designer property
        /// grids. Unlike the data members, replacing it raises no change notification.
        /// </summary>
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        /// <summary>
        /// With no Order given, this member is written before every ordered member, so the element
        /// sequence is Process, Code, Name, Description, ServerOnly, AvailableToUse. Because it is
        /// required, reading a message without the Process element throws a SerializationException.
        /// A null value is still written, as a nil element.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity Process
        {
            get
            {
                return this.ProcessField;
            }
            set
            {
                // Compares by reference, not by value. Assigning the same instance does nothing,
                // while a different instance holding equal data still replaces the field and
                // raises PropertyChanged.
                if ((object.ReferenceEquals(this.ProcessField, value) != true))
                {
                    this.ProcessField = value;
                    this.RaisePropertyChanged("Process");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 1)]
        public string Code
        {
            get
            {
                return this.CodeField;
            }
            set
            {
                // For strings, the reference test means that an equal string built separately at
                // run time still counts as a change. For example, assigning a "X1" read from input
                // over an existing "X1" raises PropertyChanged("Code") again.
                if ((object.ReferenceEquals(this.CodeField, value) != true))
                {
                    this.CodeField = value;
                    this.RaisePropertyChanged("Code");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 2)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 3)]
        public string Description
        {
            get
            {
                return this.DescriptionField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true))
                {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }

        /// <summary>
        /// A short that is 0 until set. Value types always have a value, so an unset ServerOnly is
        /// written as 0 rather than left out.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 4)]
        public short ServerOnly
        {
            get
            {
                return this.ServerOnlyField;
            }
            set
            {
                // Value types compare with Equals. Setting 3 over 3 raises nothing, and setting 3
                // over 0 stores the value and notifies.
                if ((this.ServerOnlyField.Equals(value) != true))
                {
                    this.ServerOnlyField = value;
                    this.RaisePropertyChanged("ServerOnly");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 5)]
        public short AvailableToUse
        {
            get
            {
                return this.AvailableToUseField;
            }
            set
            {
                if ((this.AvailableToUseField.Equals(value) != true))
                {
                    this.AvailableToUseField = value;
                    this.RaisePropertyChanged("AvailableToUse");
                }
            }
        }

        /// <summary>
        /// Handlers run synchronously on the thread executing the setter, after the field already
        /// holds the new value, so a handler reading the property sees the update.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Protected so a derived class can raise notifications for its own properties. None of the
        /// classes here derives from another, so each carries its own copy of this method.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // Copies the delegate first, so a handler removed on another thread between the null
            // check and the call cannot leave a null to invoke.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            // With no subscribers, a setter only stores the value.
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Pairs a StateIdentity with a percentage and the StateAction to take. These are written in
    /// the order StateIdentity, Percentage, Action. DebuggerStepThrough makes the debugger step
    /// over these accessors instead of into them.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "State", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class State : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private global::Galtarix.Connector.TotalAgility.ProcessService.StateIdentity StateIdentityField;

        /// <summary>
        /// The setter does no range check, so any short from -32768 to 32767 is stored and sent as
        /// given.
        /// </summary>
        private short PercentageField;

        private StateAction ActionField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        /// <summary>
        /// The first element inside State. A null StateIdentity is written as a nil element, but
        /// input that omits the element entirely fails to read.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.ProcessService.StateIdentity StateIdentity
        {
            get
            {
                return this.StateIdentityField;
            }
            set
            {
                if ((object.ReferenceEquals(this.StateIdentityField, value) != true))
                {
                    this.StateIdentityField = value;
                    this.RaisePropertyChanged("StateIdentity");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 1)]
        public short Percentage
        {
            get
            {
                return this.PercentageField;
            }
            set
            {
                if ((this.PercentageField.Equals(value) != true))
                {
                    this.PercentageField = value;
                    this.RaisePropertyChanged("Percentage");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 2)]
        public StateAction Action
        {
            get
            {
                return this.ActionField;
            }
            set
            {
                // StateAction is a class, so this is the reference test. Changing a property
                // inside the current StateAction raises that object's own PropertyChanged, not
                // State's "Action" notification; a listener on State alone misses such edits.
                if ((object.ReferenceEquals(this.ActionField, value) != true))
                {
                    this.ActionField = value;
                    this.RaisePropertyChanged("Action");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Carries a single required Name string, which is the only element inside a StateIdentity. A
    /// State refers to one of these through its StateIdentity property.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "StateIdentity", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class StateIdentity : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private string NameField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Gathers the settings an action can carry: a process to create a job from, a node to restart
    /// at, two parameter-mapping lists, a selected variable, a business event and three short
    /// values. Members without Order come first in alphabetical order and the ordered ones follow.
    /// The wire sequence is therefore CreateJobProcess, RestartAtNode, ActionType,
    /// CreateJobInitParameters, EventProcessInitParameters, SelectedVariable, CreateJobType,
    /// ReferenceType, BusinessEvent.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "StateAction", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class StateAction : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        /// <summary>
        /// This field and SelectedVariable use types from the job service namespace. Any change to
        /// those types' contracts changes what this class reads and writes.
        /// </summary>
        private global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity CreateJobProcessField;

        private RestartAtNode RestartAtNodeField;

        /// <summary>
        /// ActionType, CreateJobType and ReferenceType are plain shorts. Their setters accept any
        /// number without checking it, and each is written as 0 when never set.
        /// </summary>
        private short ActionTypeField;

        /// <summary>
        /// Both mapping lists are required members. A null list is written as a nil element and an
        /// empty list as an element with no children; input missing either element fails to read.
        /// </summary>
        private VariableMappingCollection CreateJobInitParametersField;

        private EventDefinitionDataMappingCollection EventProcessInitParametersField;

        private global::Galtarix.Connector.TotalAgility.JobService.VariableIdentity SelectedVariableField;

        private short CreateJobTypeField;

        private short ReferenceTypeField;

        private BusinessEvent BusinessEventField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity CreateJobProcess
        {
            get
            {
                return this.CreateJobProcessField;
            }
            set
            {
                if ((object.ReferenceEquals(this.CreateJobProcessField, value) != true))
                {
                    this.CreateJobProcessField = value;
                    this.RaisePropertyChanged("CreateJobProcess");
                }
            }
        }

        /// <summary>
        /// Reading expects elements in the sequence the Order values produce. Adding an Order here,
        /// or changing an existing one, moves where this element is expected. Messages built with
        /// the old sequence then leave it unmatched, and the required check fails.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public RestartAtNode RestartAtNode
        {
            get
            {
                return this.RestartAtNodeField;
            }
            set
            {
                if ((object.ReferenceEquals(this.RestartAtNodeField, value) != true))
                {
                    this.RestartAtNodeField = value;
                    this.RaisePropertyChanged("RestartAtNode");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 2)]
        public short ActionType
        {
            get
            {
                return this.ActionTypeField;
            }
            set
            {
                if ((this.ActionTypeField.Equals(value) != true))
                {
                    this.ActionTypeField = value;
                    this.RaisePropertyChanged("ActionType");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 3)]
        public VariableMappingCollection CreateJobInitParameters
        {
            get
            {
                return this.CreateJobInitParametersField;
            }
            set
            {
                // Replacing the whole list raises CreateJobInitParameters. Adding to or removing
                // from the existing list raises nothing, because List<T> sends no change
                // notification.
                if ((object.ReferenceEquals(this.CreateJobInitParametersField, value) != true))
                {
                    this.CreateJobInitParametersField = value;
                    this.RaisePropertyChanged("CreateJobInitParameters");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 4)]
        public EventDefinitionDataMappingCollection EventProcessInitParameters
        {
            get
            {
                return this.EventProcessInitParametersField;
            }
            set
            {
                if ((object.ReferenceEquals(this.EventProcessInitParametersField, value) != true))
                {
                    this.EventProcessInitParametersField = value;
                    this.RaisePropertyChanged("EventProcessInitParameters");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 5)]
        public global::Galtarix.Connector.TotalAgility.JobService.VariableIdentity SelectedVariable
        {
            get
            {
                return this.SelectedVariableField;
            }
            set
            {
                if ((object.ReferenceEquals(this.SelectedVariableField, value) != true))
                {
                    this.SelectedVariableField = value;
                    this.RaisePropertyChanged("SelectedVariable");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 6)]
        public short CreateJobType
        {
            get
            {
                return this.CreateJobTypeField;
            }
            set
            {
                if ((this.CreateJobTypeField.Equals(value) != true))
                {
                    this.CreateJobTypeField = value;
                    this.RaisePropertyChanged("CreateJobType");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 7)]
        public short ReferenceType
        {
            get
            {
                return this.ReferenceTypeField;
            }
            set
            {
                if ((this.ReferenceTypeField.Equals(value) != true))
                {
                    this.ReferenceTypeField = value;
                    this.RaisePropertyChanged("ReferenceType");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 8)]
        public BusinessEvent BusinessEvent
        {
            get
            {
                return this.BusinessEventField;
            }
            set
            {
                if ((object.ReferenceEquals(this.BusinessEventField, value) != true))
                {
                    this.BusinessEventField = value;
                    this.RaisePropertyChanged("BusinessEvent");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Describes a node by a short id, a name and a short node type, plus the process identity it
    /// belongs to. It may also hold a ParentNode of the same type, which can be null. The four
    /// members without Order are written alphabetically as Id, Name, NodeType, ProcessIdentity,
    /// followed by ParentNode with Order 4.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "RestartAtNode", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class RestartAtNode : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private short IdField;

        private string NameField;

        private short NodeTypeField;

        private global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity ProcessIdentityField;

        /// <summary>
        /// Links to another node of this type, forming a chain toward a node whose ParentNode is
        /// null. The contract does not set IsReference, so a serializer with default settings
        /// writes each linked node in full. A node reached twice is written twice and read back as
        /// two separate objects. A chain that loops back to an earlier node makes serialization
        /// throw.
        /// </summary>
        private RestartAtNode ParentNodeField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        /// <summary>
        /// Id and NodeType are shorts that start at 0, so a node built without setting them is sent
        /// with both values as 0.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public short Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if ((this.IdField.Equals(value) != true))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public short NodeType
        {
            get
            {
                return this.NodeTypeField;
            }
            set
            {
                if ((this.NodeTypeField.Equals(value) != true))
                {
                    this.NodeTypeField = value;
                    this.RaisePropertyChanged("NodeType");
                }
            }
        }

        /// <summary>
        /// Shares the job service ProcessIdentity type with ProcessException.Process and
        /// StateAction.CreateJobProcess. One instance assigned to several of these properties is
        /// still written once per place.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.JobService.ProcessIdentity ProcessIdentity
        {
            get
            {
                return this.ProcessIdentityField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ProcessIdentityField, value) != true))
                {
                    this.ProcessIdentityField = value;
                    this.RaisePropertyChanged("ProcessIdentity");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 4)]
        public RestartAtNode ParentNode
        {
            get
            {
                return this.ParentNodeField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ParentNodeField, value) != true))
                {
                    this.ParentNodeField = value;
                    this.RaisePropertyChanged("ParentNode");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Serializes as a VariableMappingCollection element whose children are each named
    /// VariableMapping, in list order. All behaviour comes from List&lt;T&gt;, so Add, Remove and
    /// indexing raise no PropertyChanged on the owning StateAction.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.CollectionDataContractAttribute(Name = "VariableMappingCollection", Namespace = "http://services.example/agility/services/sdk", ItemName = "VariableMapping")]
    [global::System.SerializableAttribute()]
    public class VariableMappingCollection : global::System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.ProcessService.VariableMapping>
    {
    }

    /// <summary>
    /// Same shape for EventDefinitionDataMapping items, each written as an
    /// EventDefinitionDataMapping element. A StateAction carries one of these as
    /// EventProcessInitParameters.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.CollectionDataContractAttribute(Name = "EventDefinitionDataMappingCollection", Namespace = "http://services.example/agility/services/sdk", ItemName = "EventDefinitionDataMapping")]
    [global::System.SerializableAttribute()]
    public class EventDefinitionDataMappingCollection : global::System.Collections.Generic.List<global::Galtarix.Connector.TotalAgility.ProcessService.EventDefinitionDataMapping>
    {
    }

    /// <summary>
    /// Joins an EventDefinition with an int Mode and a job service VariableIdentity.
    /// EventDefinition and Mode have no Order and come first alphabetically, then EventIdentifier
    /// with Order 2.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "BusinessEvent", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class BusinessEvent : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private EventDefinition EventDefinitionField;

        /// <summary>
        /// An int, unlike the short values elsewhere in this namespace, so it holds the full 32-bit
        /// range. An unset Mode is written as 0.
        /// </summary>
        private int ModeField;

        private global::Galtarix.Connector.TotalAgility.JobService.VariableIdentity EventIdentifierField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public EventDefinition EventDefinition
        {
            get
            {
                return this.EventDefinitionField;
            }
            // Deserialization assigns data members through these setters. The new instance has no
            // handlers attached yet, so nothing is notified while a message is read.
            set
            {
                if ((object.ReferenceEquals(this.EventDefinitionField, value) != true))
                {
                    this.EventDefinitionField = value;
                    this.RaisePropertyChanged("EventDefinition");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public int Mode
        {
            get
            {
                return this.ModeField;
            }
            set
            {
                if ((this.ModeField.Equals(value) != true))
                {
                    this.ModeField = value;
                    this.RaisePropertyChanged("Mode");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true, Order = 2)]
        public global::Galtarix.Connector.TotalAgility.JobService.VariableIdentity EventIdentifier
        {
            get
            {
                return this.EventIdentifierField;
            }
            set
            {
                if ((object.ReferenceEquals(this.EventIdentifierField, value) != true))
                {
                    this.EventIdentifierField = value;
                    this.RaisePropertyChanged("EventIdentifier");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    /// <summary>
    /// Pairs a source and a target VariableSummary, both required. Neither has an Order, so they
    /// are written alphabetically: SourceVariable, then TargetVariable.
    /// </summary>
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.Runtime.Serialization.DataContractAttribute(Name = "VariableMapping", Namespace = "http://services.example/agility/services/sdk")]
    [global::System.SerializableAttribute()]
    public class VariableMapping : object, global::System.Runtime.Serialization.IExtensibleDataObject, global::System.ComponentModel.INotifyPropertyChanged
    {

        [global::System.NonSerializedAttribute()]
        private global::System.Runtime.Serialization.ExtensionDataObject extensionDataField;

        private global::Galtarix.Connector.TotalAgility.ProcessService.VariableSummary SourceVariableField;

        private global::Galtarix.Connector.TotalAgility.ProcessService.VariableSummary TargetVariableField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public global::System.Runtime.Serialization.ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.ProcessService.VariableSummary SourceVariable
        {
            get
            {
                return this.SourceVariableField;
            }
            set
            {
                if ((object.ReferenceEquals(this.SourceVariableField, value) != true))
                {
                    this.SourceVariableField = value;
                    this.RaisePropertyChanged("SourceVariable");
                }
            }
        }

        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired = true)]
        public global::Galtarix.Connector.TotalAgility.ProcessService.VariableSummary TargetVariable
        {
            get
            {
                return this.TargetVariableField;
            }
            set
            {
                // Swapping source and target takes two assignments and raises two PropertyChanged
                // events, one per property, in the order the setters run. Between the two events a
                // listener sees both properties referring to the same VariableSummary.
                if ((object.ReferenceEquals(this.TargetVariableField, value) != true))
                {
                    this.TargetVariableField = value;
                    this.RaisePropertyChanged("TargetVariable");
                }
            }
        }

        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            // The local copy keeps the call on the handler list captured at that moment. A handler
            // added during this call is first invoked on the next change.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
