/*
 * Carries one named input value for a job as a data contract. Id names the variable, and Value
 * holds its payload as an untyped object. The long known-type list lets the data contract
 * serializer rebuild Value as any of the listed contracts, or as a nested object array, when it
 * reads a message. Each data property setter stores a new value only when it differs from the
 * current one, then calls RaisePropertyChanged. RaisePropertyChanged reads the handler field that
 * the lock-free add and remove accessors maintain. ExtensionData keeps XML elements this contract
 * does not declare, so they survive a read-then-write round trip.
 */
namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    // Value is declared as object, so the serializer can only handle a payload whose runtime type
    // is listed in these KnownType attributes. A payload of an unlisted type is rejected with a
    // serialization error. For example, a table of values sent as object[][] is accepted because
    // of the object[][] entry, but sending some other contract as a Value means adding another
    // KnownType line here.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="InputVariable", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessType))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ActivityType))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(TimePeriod))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobStatus))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CaseIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobType))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableType))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableCellCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableCell))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentity2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableValue))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableRowCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ComplexVariableRow))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ChecklistVariable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Variable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(EntityIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(CategoryIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Grouping))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(GroupingIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessSummary))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(MilestoneIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(WorkQueueDefinitionIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobMilestoneCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobMilestone))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobEventCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobEvent))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRoleCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRole))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNoteCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNote))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeSlaStatus))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistory))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNodeIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(NodeType))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobHistoryStatus))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(InputVariableCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsInitialization))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocumentCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeDocument))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeFieldData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RuntimeTableField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PageImageDataCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(StateHistoryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(NoteInfo))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SkinEvaluationOptions))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(OnHoldOptions))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessViewerData))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ProcessActivityIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobCountCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInfo))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ServerIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(ScoreFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobList))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(MetaDataField))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter3))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue2Collection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValue2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobFilter4))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistoryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobVariableHistory))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(NodeIdentity))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobNoteFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(RoleCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(Role))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(PurgeJobsOptions))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(OutputVariableCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(OutputVariable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SubJobProperties))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableIdentityCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(VariableValueCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProgressOutput))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityInfoCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobActivityInfo))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(UpdatedVariableCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(UpdatedVariable))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(SyncJob))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobRole2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(UpgradeJobFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobProperties2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobSummaryFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobsSummaryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobsSummary))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionFilter))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummaryCollection))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobExceptionSummary))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsProgressOutput))]
    public class InputVariable : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        // NonSerialized makes formatters that honor SerializableAttribute skip this field. The
        // data contract serializer fills it through the ExtensionData property instead, with any
        // elements it read but could not map to a member.
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        // Backing store for Id; it stays null until the property is set or the object is
        // deserialized.
        private string IdField;
        
        // Backing store for Value; it may be null. Its runtime type decides which known contract
        // the serializer writes for it.
        private object ValueField;
        
        // Holds the combined subscriber delegate, or null when there are no subscribers. The add
        // and remove accessors replace it as a whole and never mutate it in place.
        private global::System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
        // Unlike the data properties, setting this raises no PropertyChanged.
        // BrowsableAttribute(false) keeps it out of designer property grids.
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        // IsRequired means an incoming InputVariable element without an Id element is rejected
        // when read, although a null Id can still be written, as a nil element. Id has no Order,
        // so it sorts alphabetically ahead of Value on the wire.
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Id {
            get {
                return this.IdField;
            }
            set {
                // The check is by reference. A different string instance with the same text counts
                // as a change and raises the event, while reassigning the same instance, or null
                // over null, raises nothing.
                if ((object.ReferenceEquals(this.IdField, value) != true)) {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        // Required like Id. A null Value is written as a nil element rather than being left out.
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public object Value {
            get {
                return this.ValueField;
            }
            set {
                // This is a reference comparison too. Two separate boxings are two objects, so
                // assigning the number 5 and then 5 again raises PropertyChanged both times.
                if ((object.ReferenceEquals(this.ValueField, value) != true)) {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }

        // Subscriptions change through a compare-and-swap loop instead of a lock, so concurrent
        // add and remove calls on different threads do not lose each other's handlers.
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                // Each pass builds a new combined delegate from the snapshot in PropertyChanged2.
                // CompareExchange installs it only if the field still equals that snapshot, and it
                // returns whatever the field held.
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Combine(PropertyChanged2, value)));
                    // If another thread changed the field in the meantime, the returned value
                    // differs from the snapshot and the loop retries with that fresher value. For
                    // example, threads adding A and B at once both start from null. One installs
                    // A; the other's exchange fails, so it rereads A and installs A+B.
                    PropertyChanged1 = global::System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                } 
                while ((PropertyChanged1 != PropertyChanged2));
            }
            // Mirrors add, but uses Delegate.Remove. Removing a handler that was never added
            // leaves the list unchanged, and removing the only handler sets the field back to
            // null.
            remove {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Remove(PropertyChanged2, value)));
                    PropertyChanged1 = global::System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                } 
                while ((PropertyChanged1 != PropertyChanged2));
            }
        }
        
        // Both data property setters call this after storing the new value, so a handler that
        // reads the property sees the updated value.
        protected void RaisePropertyChanged(string propertyName) {
            // Copying the field to a local first means that a handler removed on another thread
            // after the null check cannot leave a null delegate to invoke.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
