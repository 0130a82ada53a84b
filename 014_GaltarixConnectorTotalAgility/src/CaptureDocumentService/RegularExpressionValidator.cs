namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="RegularExpressionValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class RegularExpressionValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator {
        
        private FieldRegularExpressionCollection ExpressionsField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public FieldRegularExpressionCollection Expressions {
            get {
                return this.ExpressionsField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpressionsField, value) != true)) {
                    this.ExpressionsField = value;
                    this.RaisePropertyChanged("Expressions");
                }
            }
        }
    }
}
