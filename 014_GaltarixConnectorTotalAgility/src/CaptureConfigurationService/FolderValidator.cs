namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using Validator = Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator;
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FolderValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleFolderValidator))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderStandardValidator))]
    public partial class FolderValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator {
        
        private short FolderValidatorTypeField;
        
        /// <remarks/>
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
