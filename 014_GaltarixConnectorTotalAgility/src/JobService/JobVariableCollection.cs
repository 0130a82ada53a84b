namespace Galtarix.Connector.TotalAgility.JobService
{
    using System;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name = "JobVariableCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "JobVariable")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class JobVariableCollection : System.Collections.Generic.List<JobVariable>
    {
        public JobVariableCollection()
            : base()
        {
        }
    }
}
