namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FolderValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.FolderStandardValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureDocumentService.BusinessRuleFolderValidator))]
    public class FolderValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator {
        
        private short FolderValidatorTypeField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short FolderValidatorType {
            get {
                return this.FolderValidatorTypeField;
            }
            set {
                if ((this.FolderValidatorTypeField.Equals(value) != true)) {
                    this.FolderValidatorTypeField = value;
                    this.RaisePropertyChanged("FolderValidatorType");
                }
            }
        }
    }
}
