/*
 * Gives a list of InputVariable items its own collection contract, so each entry is written as an
 * InputVariable element. It keeps insertion order and accepts duplicates.
 */
namespace Galtarix.Connector.TotalAgility.JobService {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.Runtime.Serialization.CollectionDataContractAttribute(Name="InputVariableCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="InputVariable")]
    public class InputVariableCollection : System.Collections.Generic.List<InputVariable> {
    }
}
