namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityResource", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ActivityResource : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ResourceIdentity StaticResourceField;
        private short SequentialOrderField;
        private bool ExcludedField;
        private bool DynamicField;
        private VariableIdentity DynamicResourceVariableField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ResourceIdentity StaticResource
        {
            get
            {
                return this.StaticResourceField;
            }
            set
            {
                if ((object.ReferenceEquals(this.StaticResourceField, value) != true))
                {
                    this.StaticResourceField = value;
                    this.RaisePropertyChanged("StaticResource");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short SequentialOrder
        {
            get
            {
                return this.SequentialOrderField;
            }
            set
            {
                if ((this.SequentialOrderField.Equals(value) != true))
                {
                    this.SequentialOrderField = value;
                    this.RaisePropertyChanged("SequentialOrder");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool Excluded
        {
            get
            {
                return this.ExcludedField;
            }
            set
            {
                if ((this.ExcludedField.Equals(value) != true))
                {
                    this.ExcludedField = value;
                    this.RaisePropertyChanged("Excluded");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public bool Dynamic
        {
            get
            {
                return this.DynamicField;
            }
            set
            {
                if ((this.DynamicField.Equals(value) != true))
                {
                    this.DynamicField = value;
                    this.RaisePropertyChanged("Dynamic");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public VariableIdentity DynamicResourceVariable
        {
            get
            {
                return this.DynamicResourceVariableField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DynamicResourceVariableField, value) != true))
                {
                    this.DynamicResourceVariableField = value;
                    this.RaisePropertyChanged("DynamicResourceVariable");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null))
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
