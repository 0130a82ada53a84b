namespace Galtarix.Connector.TotalAgility.ProcessService {
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ResourceInfoActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ResourceInfoActivity : ActivityNode {
        private VariableIdentity ResourceIdentifierField;
        private short IdentifierTypeField;
        private ResourceInfoMappingCollection ResourceInfoMappingsField;
        private VariableCollection InputOutputVariablesField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public VariableIdentity ResourceIdentifier {
            get {
                return this.ResourceIdentifierField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceIdentifierField, value) != true)) {
                    this.ResourceIdentifierField = value;
                    this.RaisePropertyChanged("ResourceIdentifier");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short IdentifierType {
            get {
                return this.IdentifierTypeField;
            }
            set {
                if ((this.IdentifierTypeField.Equals(value) != true)) {
                    this.IdentifierTypeField = value;
                    this.RaisePropertyChanged("IdentifierType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public ResourceInfoMappingCollection ResourceInfoMappings {
            get {
                return this.ResourceInfoMappingsField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceInfoMappingsField, value) != true)) {
                    this.ResourceInfoMappingsField = value;
                    this.RaisePropertyChanged("ResourceInfoMappings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public VariableCollection InputOutputVariables {
            get {
                return this.InputOutputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InputOutputVariablesField, value) != true)) {
                    this.InputOutputVariablesField = value;
                    this.RaisePropertyChanged("InputOutputVariables");
                }
            }
        }
    }
}
