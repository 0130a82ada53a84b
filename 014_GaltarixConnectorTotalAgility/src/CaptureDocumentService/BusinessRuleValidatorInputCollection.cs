namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="BusinessRuleValidatorInputCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="BusinessRuleValidatorInput")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class BusinessRuleValidatorInputCollection : System.Collections.Generic.List<BusinessRuleValidatorInput> {
    }
}
