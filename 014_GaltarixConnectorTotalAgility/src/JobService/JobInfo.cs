namespace Galtarix.Connector.TotalAgility.JobService {
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using System.Runtime.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [DataContractAttribute(Name="JobInfo", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class JobInfo : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private ExtensionDataObject extensionDataField;
        
        private JobIdentity JobIdentityField;
        
        private ProcessIdentity ProcessField;
        
        private ResourceIdentity CreatorField;
        
        private System.DateTime StartDateTimeField;
        
        private System.DateTime CreationDateTimeField;
        
        private JobStatus StatusField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
        public ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [DataMemberAttribute(IsRequired=true)]
        public JobIdentity JobIdentity {
            get {
                return this.JobIdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.JobIdentityField, value) != true)) {
                    this.JobIdentityField = value;
                    this.RaisePropertyChanged("JobIdentity");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true)]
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
        
        [DataMemberAttribute(IsRequired=true, Order=2)]
        public ResourceIdentity Creator {
            get {
                return this.CreatorField;
            }
            set {
                if ((object.ReferenceEquals(this.CreatorField, value) != true)) {
                    this.CreatorField = value;
                    this.RaisePropertyChanged("Creator");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true, Order=3)]
        public System.DateTime StartDateTime {
            get {
                return this.StartDateTimeField;
            }
            set {
                if ((this.StartDateTimeField.Equals(value) != true)) {
                    this.StartDateTimeField = value;
                    this.RaisePropertyChanged("StartDateTime");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true, Order=4)]
        public System.DateTime CreationDateTime {
            get {
                return this.CreationDateTimeField;
            }
            set {
                if ((this.CreationDateTimeField.Equals(value) != true)) {
                    this.CreationDateTimeField = value;
                    this.RaisePropertyChanged("CreationDateTime");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired=true, Order=5)]
        public JobStatus Status {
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

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
