/*
 * Bundles the inputs for starting a job: a collection of named input variables and an optional
 * start date. The known types let the serializer accept JobInitialization2 or
 * JobWithDocumentsInitialization wherever this contract is expected. Setters store a value only on
 * change and then notify subscribers through the shared handler field, which the lock-free event
 * accessors maintain.
 */
namespace Galtarix.Connector.TotalAgility.JobService {
    /// <summary>
    /// The two KnownType entries let a message carry either listed contract in a slot declared as
    /// JobInitialization, without the service registering them separately.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.DataContractAttribute(Name="JobInitialization", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobInitialization2))]
    [global::System.Runtime.Serialization.KnownTypeAttribute(typeof(JobWithDocumentsInitialization))]
    public class JobInitialization : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [global::System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        /// <summary>
        /// The collection itself is held by reference. Adding or removing items in it raises no
        /// PropertyChanged here; only replacing the whole collection does.
        /// </summary>
        private InputVariableCollection InputVariablesField;
        
        /// <summary>
        /// Null means no start date was given. Like the variables, it must still appear in the
        /// message, as a nil element if unset.
        /// </summary>
        private System.Nullable<System.DateTime> StartDateField;
        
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
        /// Neither member has an Order, so they are written alphabetically: InputVariables first,
        /// then StartDate.
        /// </summary>
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public InputVariableCollection InputVariables {
            get {
                return this.InputVariablesField;
            }
            set {
                // Compares by reference, so assigning the same collection instance again, even
                // after changing its contents, raises no event.
                if ((object.ReferenceEquals(this.InputVariablesField, value) != true)) {
                    this.InputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public System.Nullable<System.DateTime> StartDate {
            get {
                return this.StartDateField;
            }
            set {
                // Nullable Equals: null over null, or the same date again, is ignored; any other
                // change raises StartDate.
                if ((this.StartDateField.Equals(value) != true)) {
                    this.StartDateField = value;
                    this.RaisePropertyChanged("StartDate");
                }
            }
        }
        
        /// <summary>
        /// A concurrent subscription is retried until CompareExchange confirms that no other thread
        /// replaced the handler list in between.
        /// </summary>
        public event global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged {
            add {
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged1 = this.PropertyChangedField;
                global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged2;
                do {
                    PropertyChanged2 = PropertyChanged1;
                    global::System.ComponentModel.PropertyChangedEventHandler PropertyChanged3 = ((global::System.ComponentModel.PropertyChangedEventHandler)(global::System.Delegate.Combine(PropertyChanged2, value)));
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
        /// The handler field is read once into a local, so an unsubscribe racing with this call
        /// cannot cause a null invocation.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName) {
            global::System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChangedField;
            if ((propertyChanged != null)) {
                propertyChanged(this, new global::System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
