namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="VerificationCaptureActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class VerificationCaptureActivity : ActivityNode {
        private bool AllowCompleteActivityWithInvalidFieldsField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool AllowCompleteActivityWithInvalidFields {
            get {
                return this.AllowCompleteActivityWithInvalidFieldsField;
            }
            set {
                if ((this.AllowCompleteActivityWithInvalidFieldsField.Equals(value) != true)) {
                    this.AllowCompleteActivityWithInvalidFieldsField = value;
                    this.RaisePropertyChanged("AllowCompleteActivityWithInvalidFields");
                }
            }
        }
    }
}
