namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="RuntimeFieldDataCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="RuntimeFieldData")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public class RuntimeFieldDataCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeFieldData> {
    }
}
