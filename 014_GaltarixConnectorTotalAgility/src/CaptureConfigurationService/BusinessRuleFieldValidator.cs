namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using FieldValidator = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator;
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="BusinessRuleFieldValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class BusinessRuleFieldValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator {
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleIdentity BusinessRulesField;
        
        private string ErrorMessageField;
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleValidatorInputCollection BusinessRuleInputsField;
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleIdentity BusinessRules {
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
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleValidatorInputCollection BusinessRuleInputs {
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
