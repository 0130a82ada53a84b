namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FieldValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.StandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.DateValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleFieldValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.RegularExpressionValidator))]
    public class FieldValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator {
        
        private bool AllowEmptyFieldField;
        
        private short FieldValidatorTypeField;
        
        private bool CanValidationRuleMakeUncertainExtractionResultsValidField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool AllowEmptyField {
            get {
                return this.AllowEmptyFieldField;
            }
            set {
                if ((this.AllowEmptyFieldField.Equals(value) != true)) {
                    this.AllowEmptyFieldField = value;
                    this.RaisePropertyChanged("AllowEmptyField");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short FieldValidatorType {
            get {
                return this.FieldValidatorTypeField;
            }
            set {
                if ((this.FieldValidatorTypeField.Equals(value) != true)) {
                    this.FieldValidatorTypeField = value;
                    this.RaisePropertyChanged("FieldValidatorType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool CanValidationRuleMakeUncertainExtractionResultsValid {
            get {
                return this.CanValidationRuleMakeUncertainExtractionResultsValidField;
            }
            set {
                if ((this.CanValidationRuleMakeUncertainExtractionResultsValidField.Equals(value) != true)) {
                    this.CanValidationRuleMakeUncertainExtractionResultsValidField = value;
                    this.RaisePropertyChanged("CanValidationRuleMakeUncertainExtractionResultsValid");
                }
            }
        }
    }
}
