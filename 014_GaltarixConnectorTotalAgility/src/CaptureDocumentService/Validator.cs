namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Validator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(RegularExpressionValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(StandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleDocumentValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(FolderStandardValidator))]
    public class Validator : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ValidatorIdentity IdentityField;
        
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
        public ValidatorIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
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
