namespace Galtarix.Connector.TotalAgility.ProcessService
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityResources", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ActivityResources : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ActivityResourceCollection UsableResourcesField;
        private bool DynamicResourcesOverwriteStaticField;
        private ResourceIdentityCollection RequiredResourcesField;
        private SameAsResource SameAsResourceField;
        private string ResourceNotesField;
        private AdvanceWorkflowRules AdvanceWorkflowRulesField;
        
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
        public ActivityResourceCollection UsableResources
        {
            get
            {
                return this.UsableResourcesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.UsableResourcesField, value) != true))
                {
                    this.UsableResourcesField = value;
                    this.RaisePropertyChanged("UsableResources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public bool DynamicResourcesOverwriteStatic
        {
            get
            {
                return this.DynamicResourcesOverwriteStaticField;
            }
            set
            {
                if ((this.DynamicResourcesOverwriteStaticField.Equals(value) != true))
                {
                    this.DynamicResourcesOverwriteStaticField = value;
                    this.RaisePropertyChanged("DynamicResourcesOverwriteStatic");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public ResourceIdentityCollection RequiredResources
        {
            get
            {
                return this.RequiredResourcesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.RequiredResourcesField, value) != true))
                {
                    this.RequiredResourcesField = value;
                    this.RaisePropertyChanged("RequiredResources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public SameAsResource SameAsResource
        {
            get
            {
                return this.SameAsResourceField;
            }
            set
            {
                if ((object.ReferenceEquals(this.SameAsResourceField, value) != true))
                {
                    this.SameAsResourceField = value;
                    this.RaisePropertyChanged("SameAsResource");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string ResourceNotes
        {
            get
            {
                return this.ResourceNotesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ResourceNotesField, value) != true))
                {
                    this.ResourceNotesField = value;
                    this.RaisePropertyChanged("ResourceNotes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public AdvanceWorkflowRules AdvanceWorkflowRules
        {
            get
            {
                return this.AdvanceWorkflowRulesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.AdvanceWorkflowRulesField, value) != true))
                {
                    this.AdvanceWorkflowRulesField = value;
                    this.RaisePropertyChanged("AdvanceWorkflowRules");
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
