namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="BusinessRuleFieldValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class BusinessRuleFieldValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator {
        
        private BusinessRuleIdentity BusinessRulesField;
        
        private string ErrorMessageField;
        
        private BusinessRuleValidatorInputCollection BusinessRuleInputsField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public BusinessRuleIdentity BusinessRules {
            get {
                return this.BusinessRulesField;
            }
            set {
                if ((object.ReferenceEquals(this.BusinessRulesField, value) != true)) {
                    this.BusinessRulesField = value;
                    this.RaisePropertyChanged("BusinessRules");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ErrorMessage {
            get {
                return this.ErrorMessageField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorMessageField, value) != true)) {
                    this.ErrorMessageField = value;
                    this.RaisePropertyChanged("ErrorMessage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public BusinessRuleValidatorInputCollection BusinessRuleInputs {
            get {
                return this.BusinessRuleInputsField;
            }
            set {
                if ((object.ReferenceEquals(this.BusinessRuleInputsField, value) != true)) {
                    this.BusinessRuleInputsField = value;
                    this.RaisePropertyChanged("BusinessRuleInputs");
                }
            }
        }
    }
}
