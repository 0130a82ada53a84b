using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.JobService
{
	[Serializable]
	[GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
	[CollectionDataContract(Name = "JobActivityInfoCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "JobActivityInfo")]
	[DebuggerStepThrough]
	public class JobActivityInfoCollection : List<JobActivityInfo>
	{
	}
}
