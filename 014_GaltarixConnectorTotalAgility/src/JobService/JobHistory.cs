/*
 * Records one step in a job's history as a data contract. It holds the node and resource involved,
 * when the step occurred, its cost against the expected cost, its status, due date and overrun
 * flag, and several time measures. Every data property is IsRequired, and every one except
 * SubJobId has an explicit Order, which fixes the element sequence on the wire. Setters raise
 * PropertyChanged through the shared handler field only on a change. DateTime, double, bool and
 * nullable members compare with Equals; the rest compare with ReferenceEquals. ExtensionData
 * retains unrecognized elements across a round trip.
 */
namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="JobHistory", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class JobHistory : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// Excluded from SerializableAttribute-based formatting; the data contract serializer
        /// stores unmapped elements here through ExtensionData.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// Stays null until set or read from a message. It is written first because it is the one
        /// member without an Order.
        /// </summary>
        private string SubJobIdField;
        
        /// <summary>
        /// Identifies the workflow node this history entry refers to; see JobNodeIdentity for its
        /// parts.
        /// </summary>
        private JobNodeIdentity NodeField;
        
        private NodeType NodeTypeField;
        
        private ResourceIdentity ResourceField;
        
        /// <summary>
        /// Holds DateTime.MinValue until the property is set, because DateTime is a value type.
        /// </summary>
        private System.DateTime DateTimeOccurredField;
        
        private ProcessIdentity ProcessField;
        
        /// <summary>
        /// Cost and ExpectedCost are plain doubles, so both start at 0 and are always written.
        /// </summary>
        private double CostField;
        
        private double ExpectedCostField;
        
        private JobHistoryStatus StatusField;
        
        /// <summary>
        /// Nullable, so a missing due date is written as a nil element. That still satisfies
        /// IsRequired, which only demands that the element be present.
        /// </summary>
        private System.Nullable<System.DateTime> DueDateField;
        
        private bool OverrunField;
        
        private ActivityType ActivityTypeField;
        
        /// <summary>
        /// The four TimePeriod backing fields and ExpectedDuration start as null until assigned.
        /// </summary>
        private TimePeriod TimeSpentField;
        
        private TimePeriod WorkingTimeSpentField;
        
        private TimePeriod TimePendingField;
        
        private TimePeriod WorkingTimePendingField;
        
        private TimePeriod ExpectedDurationField;
        
        private string StartedSubJobIdField;
        
        /// <summary>
        /// Shared by all setters through RaisePropertyChanged; it is null while there are no
        /// subscribers.
        /// </summary>
        private global::System.ComponentModel.PropertyChangedEventHandler PropertyChangedField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <summary>
        /// Has no Order, which places it before every ordered member. The remaining elements then
        /// follow Order 1 to 17: Node, NodeType, Resource and so on, through StartedSubJobId.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string SubJobId {
            get {
                return this.SubJobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.SubJobIdField, value) != true)) {
                    this.SubJobIdField = value;
                    this.RaisePropertyChanged("SubJobId");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public JobNodeIdentity Node {
            get {
                return this.NodeField;
            }
            set {
                // Identity check: assigning a new JobNodeIdentity with identical contents still
                // raises PropertyChanged.
                if ((object.ReferenceEquals(this.NodeField, value) != true)) {
                    this.NodeField = value;
                    this.RaisePropertyChanged("Node");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public NodeType NodeType {
            get {
                return this.NodeTypeField;
            }
            set {
                if ((object.ReferenceEquals(this.NodeTypeField, value) != true)) {
                    this.NodeTypeField = value;
                    this.RaisePropertyChanged("NodeType");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public ResourceIdentity Resource {
            get {
                return this.ResourceField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceField, value) != true)) {
                    this.ResourceField = value;
                    this.RaisePropertyChanged("Resource");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime DateTimeOccurred {
            get {
                return this.DateTimeOccurredField;
            }
            set {
                // DateTime.Equals compares ticks only. Changing just the Kind, for example from
                // Local to Utc with the same ticks, is not treated as a change and raises nothing.
                if ((this.DateTimeOccurredField.Equals(value) != true)) {
                    this.DateTimeOccurredField = value;
                    this.RaisePropertyChanged("DateTimeOccurred");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public ProcessIdentity Process {
            get {
                return this.ProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.ProcessField, value) != true)) {
                    this.ProcessField = value;
                    this.RaisePropertyChanged("Process");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public double Cost {
            get {
                return this.CostField;
            }
            set {
                // double.Equals treats NaN as equal to NaN, so assigning NaN twice raises the
                // event only once, unlike a comparison with ==.
                if ((this.CostField.Equals(value) != true)) {
                    this.CostField = value;
                    this.RaisePropertyChanged("Cost");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public double ExpectedCost {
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
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public JobHistoryStatus Status {
            get {
                return this.StatusField;
            }
            set {
                if ((object.ReferenceEquals(this.StatusField, value) != true)) {
                    this.StatusField = value;
                    this.RaisePropertyChanged("Status");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public System.Nullable<System.DateTime> DueDate {
            get {
                return this.DueDateField;
            }
            set {
                // Nullable Equals treats null as equal to null, and a value as equal to the same
                // value. Going from null to a date, or from a date to null, does raise
                // PropertyChanged.
                if ((this.DueDateField.Equals(value) != true)) {
                    this.DueDateField = value;
                    this.RaisePropertyChanged("DueDate");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public bool Overrun {
            get {
                return this.OverrunField;
            }
            set {
                // A bool has only two states, so only flipping Overrun raises the event.
                if ((this.OverrunField.Equals(value) != true)) {
                    this.OverrunField = value;
                    this.RaisePropertyChanged("Overrun");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public ActivityType ActivityType {
            get {
                return this.ActivityTypeField;
            }
            set {
                // ReferenceEquals is used here as it is for NodeType and Status; whether a
                // repeated assignment counts as a change depends on what these types are.
                if ((object.ReferenceEquals(this.ActivityTypeField, value) != true)) {
                    this.ActivityTypeField = value;
                    this.RaisePropertyChanged("ActivityType");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public TimePeriod TimeSpent {
            get {
                return this.TimeSpentField;
            }
            set {
                if ((object.ReferenceEquals(this.TimeSpentField, value) != true)) {
                    this.TimeSpentField = value;
                    this.RaisePropertyChanged("TimeSpent");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public TimePeriod WorkingTimeSpent {
            get {
                return this.WorkingTimeSpentField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkingTimeSpentField, value) != true)) {
                    this.WorkingTimeSpentField = value;
                    this.RaisePropertyChanged("WorkingTimeSpent");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public TimePeriod TimePending {
            get {
                return this.TimePendingField;
            }
            set {
                if ((object.ReferenceEquals(this.TimePendingField, value) != true)) {
                    this.TimePendingField = value;
                    this.RaisePropertyChanged("TimePending");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public TimePeriod WorkingTimePending {
            get {
                return this.WorkingTimePendingField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkingTimePendingField, value) != true)) {
                    this.WorkingTimePendingField = value;
                    this.RaisePropertyChanged("WorkingTimePending");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public TimePeriod ExpectedDuration {
            get {
                return this.ExpectedDurationField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpectedDurationField, value) != true)) {
                    this.ExpectedDurationField = value;
                    this.RaisePropertyChanged("ExpectedDuration");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public string StartedSubJobId {
            get {
                return this.StartedSubJobIdField;
            }
            set {
                if ((object.ReferenceEquals(this.StartedSubJobIdField, value) != true)) {
                    this.StartedSubJobIdField = value;
                    // Same reference rule as SubJobId: an equal string held in a different
                    // instance still counts as a change.
                    this.RaisePropertyChanged("StartedSubJobId");
                }
            }
        }
        
        /// <summary>
        /// Uses the same lock-free compare-and-swap subscription scheme as the other contracts, so
        /// concurrent subscribers are not lost.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Combine(PropertyChanged2, value)));
                    // When the exchange returns something other than the snapshot, another thread
                    // won, and the loop repeats from that newer delegate.
                    PropertyChanged1 = global::System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                } 
                while ((PropertyChanged1 != PropertyChanged2));
            }
            remove {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Remove(PropertyChanged2, value)));
                    // Removal retries the same way. The field becomes null once the last handler
                    // is gone.
                    PropertyChanged1 = global::System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                } 
                while ((PropertyChanged1 != PropertyChanged2));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName) {
            // Taking a local copy avoids a race in which the last handler is removed between the
            // null check and the call.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
