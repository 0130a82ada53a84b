namespace Galtarix.Connector.TotalAgility.ProcessService
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="ActivityResourceCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="ActivityResource")]
    public class ActivityResourceCollection : System.Collections.Generic.List<ActivityResource>
    {
    }
}
