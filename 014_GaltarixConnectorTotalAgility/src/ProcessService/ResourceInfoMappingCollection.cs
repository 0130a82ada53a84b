namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Collections.Generic;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ResourceInfoMappingCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ResourceInfoMapping")]
    [System.SerializableAttribute()]
    public class ResourceInfoMappingCollection : List<ResourceInfoMapping> {
    }
}
