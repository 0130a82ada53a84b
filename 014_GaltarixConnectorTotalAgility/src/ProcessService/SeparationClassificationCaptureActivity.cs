namespace Galtarix.Connector.TotalAgility.ProcessService {
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SeparationClassificationCaptureActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class SeparationClassificationCaptureActivity : ActivityNode {
        private ClassificationGroupIdentity ClassificationGroupField;
        private ProcessIdentity CreateJobProcessField;
        private VariableMappingCollection InputMappedVariablesField;
        private VariableMappingCollection OutputMappedVariablesField;
        private VariableIdentity SelectedVariableField;
        private short CreateJobTypeField;
        private short ReferenceTypeField;
        private System.Nullable<bool> ProcessLevelField;
        private short ClassificationGroupLevelField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.ClassificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true)) {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public System.Nullable<bool> ProcessLevel {
            get {
                return this.ProcessLevelField;
            }
            set {
                if ((this.ProcessLevelField.Equals(value) != true)) {
                    this.ProcessLevelField = value;
                    this.RaisePropertyChanged("ProcessLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public short ClassificationGroupLevel {
            get {
                return this.ClassificationGroupLevelField;
            }
            set {
                if ((this.ClassificationGroupLevelField.Equals(value) != true)) {
                    this.ClassificationGroupLevelField = value;
                    this.RaisePropertyChanged("ClassificationGroupLevel");
                }
            }
        }
    }
}
