namespace Galtarix.Connector.TotalAgility.JobService {
    using System;


    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeSlaStatus", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class RuntimeSlaStatus : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short valueField;
        
        private string formattedAsTextField;
        
        private string imagePathField;
        
        /// <remarks/>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short Value {
            get {
                return this.valueField;
            }
            set {
                if (!this.valueField.Equals(value)) {
                    this.valueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string FormattedAsText {
            get {
                return this.formattedAsTextField;
            }
            set {
                if (!object.ReferenceEquals(this.formattedAsTextField, value)) {
                    this.formattedAsTextField = value;
                    this.RaisePropertyChanged("FormattedAsText");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string ImagePath {
            get {
                return this.imagePathField;
            }
            set {
                if (!object.ReferenceEquals(this.imagePathField, value)) {
                    this.imagePathField = value;
                    this.RaisePropertyChanged("ImagePath");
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
