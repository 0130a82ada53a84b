namespace Galtarix.Connector.TotalAgility.ProcessService {
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CompositeActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class CompositeActivity : ActivityNode {
        private ProcessIdentity CreateJobProcessField;
        private VariableMappingCollection InputMappedVariablesField;
        private VariableMappingCollection OutputMappedVariablesField;
        private VariableIdentity SelectedVariableField;
        private short CreateJobTypeField;
        private short ReferenceTypeField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ProcessIdentity CreateJobProcess {
            get {
                return this.CreateJobProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.CreateJobProcessField, value) != true)) {
                    this.CreateJobProcessField = value;
                    this.RaisePropertyChanged("CreateJobProcess");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public VariableMappingCollection InputMappedVariables {
            get {
                return this.InputMappedVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InputMappedVariablesField, value) != true)) {
                    this.InputMappedVariablesField = value;
                    this.RaisePropertyChanged("InputMappedVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public VariableMappingCollection OutputMappedVariables {
            get {
                return this.OutputMappedVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputMappedVariablesField, value) != true)) {
                    this.OutputMappedVariablesField = value;
                    this.RaisePropertyChanged("OutputMappedVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public VariableIdentity SelectedVariable {
            get {
                return this.SelectedVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.SelectedVariableField, value) != true)) {
                    this.SelectedVariableField = value;
                    this.RaisePropertyChanged("SelectedVariable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short CreateJobType {
            get {
                return this.CreateJobTypeField;
            }
            set {
                if ((this.CreateJobTypeField.Equals(value) != true)) {
                    this.CreateJobTypeField = value;
                    this.RaisePropertyChanged("CreateJobType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public short ReferenceType {
            get {
                return this.ReferenceTypeField;
            }
            set {
                if ((this.ReferenceTypeField.Equals(value) != true)) {
                    this.ReferenceTypeField = value;
                    this.RaisePropertyChanged("ReferenceType");
                }
            }
        }
    }
}
