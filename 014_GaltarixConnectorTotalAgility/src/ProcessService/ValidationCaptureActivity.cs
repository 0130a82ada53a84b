using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
	[Serializable]
	[DebuggerStepThrough]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[DataContractAttribute(Name = "ValidationCaptureActivity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	public class ValidationCaptureActivity : ActivityNode
	{
		private ClassificationGroupIdentity ClassificationGroupField;
		private System.Nullable<bool> ProcessLevelField;
		private short ClassificationGroupLevelField;
		private bool AllowCompleteActivityWithInvalidFieldsField;

		[DataMemberAttribute(IsRequired = true)]
		public ClassificationGroupIdentity ClassificationGroup
		{
			get { return ClassificationGroupField; }
			set
			{
				if ((object.ReferenceEquals(ClassificationGroupField, value) != true))
				{
					ClassificationGroupField = value;
					RaisePropertyChanged("ClassificationGroup");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public System.Nullable<bool> ProcessLevel
		{
			get { return ProcessLevelField; }
			set
			{
				if ((ProcessLevelField.Equals(value) != true))
				{
					ProcessLevelField = value;
					RaisePropertyChanged("ProcessLevel");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 2)]
		public short ClassificationGroupLevel
		{
			get { return ClassificationGroupLevelField; }
			set
			{
				if ((ClassificationGroupLevelField.Equals(value) != true))
				{
					ClassificationGroupLevelField = value;
					RaisePropertyChanged("ClassificationGroupLevel");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 3)]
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
