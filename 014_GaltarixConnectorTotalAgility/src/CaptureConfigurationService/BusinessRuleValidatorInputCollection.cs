namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="BusinessRuleValidatorInputCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="BusinessRuleValidatorInput")]
    public partial class BusinessRuleValidatorInputCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureConfigurationService.BusinessRuleValidatorInput> {
    }
}
