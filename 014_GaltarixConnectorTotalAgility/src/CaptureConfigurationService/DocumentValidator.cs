namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using Validator = Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator;
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleDocumentValidator))]
    public partial class DocumentValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.Validator {
    }
}
