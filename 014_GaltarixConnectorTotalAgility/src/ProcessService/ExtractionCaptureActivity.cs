using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
	[Serializable]
	[DebuggerStepThrough]
	[DataContractAttribute(Name = "ExtractionCaptureActivity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	public class ExtractionCaptureActivity : ActivityNode
	{
		private ProcessIdentity CreateJobProcessField;
		private VariableMappingCollection InputMappedVariablesField;
		private VariableMappingCollection OutputMappedVariablesField;
		private VariableIdentity SelectedVariableField;
		private short CreateJobTypeField;
		private short ReferenceTypeField;

		[DataMemberAttribute(IsRequired = true)]
		public ProcessIdentity CreateJobProcess
		{
			get { return CreateJobProcessField; }
			set
			{
				if ((object.ReferenceEquals(CreateJobProcessField, value) != true))
				{
					CreateJobProcessField = value;
					RaisePropertyChanged("CreateJobProcess");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public VariableMappingCollection InputMappedVariables
		{
			get { return InputMappedVariablesField; }
			set
			{
				if ((object.ReferenceEquals(InputMappedVariablesField, value) != true))
				{
					InputMappedVariablesField = value;
					RaisePropertyChanged("InputMappedVariables");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public VariableMappingCollection OutputMappedVariables
		{
			get { return OutputMappedVariablesField; }
			set
			{
				if ((object.ReferenceEquals(OutputMappedVariablesField, value) != true))
				{
					OutputMappedVariablesField = value;
					RaisePropertyChanged("OutputMappedVariables");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public VariableIdentity SelectedVariable
		{
			get { return SelectedVariableField; }
			set
			{
				if ((object.ReferenceEquals(SelectedVariableField, value) != true))
				{
					SelectedVariableField = value;
					RaisePropertyChanged("SelectedVariable");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 4)]
		public short CreateJobType
		{
			get { return CreateJobTypeField; }
			set
			{
				if ((CreateJobTypeField.Equals(value) != true))
				{
					CreateJobTypeField = value;
					RaisePropertyChanged("CreateJobType");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 5)]
		public short ReferenceType
		{
			get { return ReferenceTypeField; }
			set
			{
				if ((ReferenceTypeField.Equals(value) != true))
				{
					ReferenceTypeField = value;
					RaisePropertyChanged("ReferenceType");
				}
			}
		}
	}
}
