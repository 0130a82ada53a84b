namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.ComponentModel;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ResourceInfoMapping", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ResourceInfoMapping : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short ResourceAttributeField;
        
        private VariableSummary TargetVariableField;
        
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
        public short ResourceAttribute {
            get {
                return this.ResourceAttributeField;
            }
            set {
                if ((this.ResourceAttributeField.Equals(value) != true)) {
                    this.ResourceAttributeField = value;
                    this.RaisePropertyChanged("ResourceAttribute");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public VariableSummary TargetVariable {
            get {
                return this.TargetVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.TargetVariableField, value) != true)) {
                    this.TargetVariableField = value;
                    this.RaisePropertyChanged("TargetVariable");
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
