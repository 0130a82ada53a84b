/*
 * Identifies one node within a job by a numeric node id, an embedded process count, the job id and
 * the node name, as a data contract. Setters for the two shorts compare with Equals and those for
 * the two strings with ReferenceEquals; each raises PropertyChanged only when it stores a changed
 * value. The event accessors update the shared handler field with a compare-and-swap loop.
 * ExtensionData keeps unknown elements so that they are written back out.
 */
namespace Galtarix.Connector.TotalAgility.JobService {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="JobNodeIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class JobNodeIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        /// <summary>
        /// NonSerialized so that SerializableAttribute-based formatters skip it; the data contract
        /// serializer fills it through ExtensionData.
        /// </summary>
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// The two shorts hold -32768 to 32767, so a value outside that range from the other side
        /// fails when read. Both start at 0, and 0 is still written because the members are
        /// required.
        /// </summary>
        private short NodeIdField;
        
        private short EmbeddedProcessCountField;
        
        /// <summary>
        /// Both strings start as null, and a null is written as a nil element, which satisfies
        /// IsRequired.
        /// </summary>
        private string JobIdField;
        
        private string NodeNameField;
        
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
        /// NodeId has no Order, so it is written first, followed by EmbeddedProcessCount, JobId and
        /// NodeName at Orders 1 to 3.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short NodeId {
            get {
                return this.NodeIdField;
            }
            set {
                // short.Equals compares by value, so setting 3 when it is already 3 raises
                // nothing.
                if ((this.NodeIdField.Equals(value) != true)) {
                    this.NodeIdField = value;
                    this.RaisePropertyChanged("NodeId");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short EmbeddedProcessCount {
            get {
                return this.EmbeddedProcessCountField;
            }
            set {
                // Same value comparison: only a different count raises EmbeddedProcessCount.
                if ((this.EmbeddedProcessCountField.Equals(value) != true)) {
                    this.EmbeddedProcessCountField = value;
                    this.RaisePropertyChanged("EmbeddedProcessCount");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string JobId {
            get {
                return this.JobIdField;
            }
            set {
                // Reference check, so an equal job id held in a new string instance still raises
                // JobId.
                if ((object.ReferenceEquals(this.JobIdField, value) != true)) {
                    this.JobIdField = value;
                    this.RaisePropertyChanged("JobId");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string NodeName {
            get {
                return this.NodeNameField;
            }
            set {
                // Same reference rule as JobId: reassigning the same instance raises nothing,
                // while an equal but distinct string raises NodeName.
                if ((object.ReferenceEquals(this.NodeNameField, value) != true)) {
                    this.NodeNameField = value;
                    this.RaisePropertyChanged("NodeName");
                }
            }
        }
        
        /// <summary>
        /// Handlers are combined and removed with a retrying CompareExchange loop, so concurrent
        /// subscribe and unsubscribe calls do not overwrite each other.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Combine(PropertyChanged2, value)));
                    // A failed exchange returns the delegate another thread installed, and the
                    // loop rebuilds from it until the swap succeeds.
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
                    PropertyChanged1 = global::System.Threading.Interlocked.CompareExchange(ref this.PropertyChangedField, PropertyChanged3, PropertyChanged2);
                } 
                while ((PropertyChanged1 != PropertyChanged2));
            }
        }
        
        /// <summary>
        /// Each setter calls this only after storing its value. A handler that reads the property
        /// back sees the new value.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            // Reading the handler field into a local means that an unsubscribe on another thread
            // cannot null it between the check and the invocation.
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
