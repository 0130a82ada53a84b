using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[DebuggerStepThrough]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[CollectionDataContractAttribute(Name = "Actions", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Action")]
	public class Actions : List<Action>
	{
	}
}
