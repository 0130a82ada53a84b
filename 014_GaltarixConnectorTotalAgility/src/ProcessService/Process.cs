namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    using System.Runtime.Serialization;

    /// <summary>
    /// Generated proxy class for a process definition, including the Data Contract Interface.
    /// </summary>
    [System.Serializable]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Namespace = "http://www.galtarix.com/agility/services/sdk", Name = "Process")]
    public class Process : IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;
        
        private ProcessData DataField;
        
        private VariableCollection VariablesField;
        
        private NodeCollection NodesField;
        
        private ProcessSummary ProcessSummaryField;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public ExtensionDataObject ExtensionData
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
        
        [DataMemberAttribute(IsRequired = true)]
        public ProcessData Data
        {
            get
            {
                return this.DataField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DataField, value))
                {
                    this.DataField = value;
                    this.RaisePropertyChanged("Data");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired = true)]
        public VariableCollection Variables
        {
            get
            {
                return this.VariablesField;
            }
            set
            {
                if (!object.ReferenceEquals(this.VariablesField, value))
                {
                    this.VariablesField = value;
                    this.RaisePropertyChanged("Variables");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired = true, Order = 2)]
        public NodeCollection Nodes
        {
            get
            {
                return this.NodesField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NodesField, value))
                {
                    this.NodesField = value;
                    this.RaisePropertyChanged("Nodes");
                }
            }
        }
        
        [DataMemberAttribute(IsRequired = true, Order = 3)]
        public ProcessSummary ProcessSummary
        {
            get
            {
                return this.ProcessSummaryField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ProcessSummaryField, value))
                {
                    this.ProcessSummaryField = value;
                    this.RaisePropertyChanged("ProcessSummary");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
