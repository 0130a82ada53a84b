using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[DebuggerStepThrough]
	[DataContractAttribute(Name = "CompositeCaptureActivitySettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	public class CompositeCaptureActivitySettings : ActivitySettings
	{
		private Actions CpuServerActionCollectionField;

		[DataMemberAttribute(IsRequired = true)]
		public Actions CpuServerActionCollection
		{
			get { return CpuServerActionCollectionField; }
			set
			{
				if ((object.ReferenceEquals(CpuServerActionCollectionField, value) != true))
				{
					CpuServerActionCollectionField = value;
					RaisePropertyChanged("CpuServerActionCollection");
				}
			}
		}
	}
}
