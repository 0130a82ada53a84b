using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[DebuggerStepThrough]
	[DataContractAttribute(Name = "VerificationCaptureActivitySettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	public class VerificationCaptureActivitySettings : ActivitySettings
	{
		private bool AllowCompleteActivityWithInvalidFieldsField;

		[DataMemberAttribute(IsRequired = true)]
		public bool AllowCompleteActivityWithInvalidFields
		{
			get { return AllowCompleteActivityWithInvalidFieldsField; }
			set
			{
				if ((AllowCompleteActivityWithInvalidFieldsField.Equals(value) != true))
				{
					AllowCompleteActivityWithInvalidFieldsField = value;
					RaisePropertyChanged("AllowCompleteActivityWithInvalidFields");
				}
			}
		}
	}
}
