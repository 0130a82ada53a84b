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
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[DataContractAttribute(Name = "PDFGenerationCaptureActivity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	public class PDFGenerationCaptureActivity : ActivityNode
	{
		private PdfGenerationProfileIdentity PdfProfileIdField;
		private string TitleField;
		private string SubjectField;
		private string AuthorField;
		private string KeywordsField;
		private string ApplicationField;
		private string ProducerField;
		private ProcessIdentity CreateJobProcessField;
		private VariableMappingCollection InputMappedVariablesField;
		private VariableMappingCollection OutputMappedVariablesField;
		private VariableIdentity SelectedVariableField;
		private short CreateJobTypeField;
		private short ReferenceTypeField;

		[DataMemberAttribute(IsRequired = true)]
		public PdfGenerationProfileIdentity PdfProfileId
		{
			get { return PdfProfileIdField; }
			set
			{
				if ((object.ReferenceEquals(PdfProfileIdField, value) != true))
				{
					PdfProfileIdField = value;
					RaisePropertyChanged("PdfProfileId");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string Title
		{
			get { return TitleField; }
			set
			{
				if ((object.ReferenceEquals(TitleField, value) != true))
				{
					TitleField = value;
					RaisePropertyChanged("Title");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 2)]
		public string Subject
		{
			get { return SubjectField; }
			set
			{
				if ((object.ReferenceEquals(SubjectField, value) != true))
				{
					SubjectField = value;
					RaisePropertyChanged("Subject");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 3)]
		public string Author
		{
			get { return AuthorField; }
			set
			{
				if ((object.ReferenceEquals(AuthorField, value) != true))
				{
					AuthorField = value;
					RaisePropertyChanged("Author");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 4)]
		public string Keywords
		{
			get { return KeywordsField; }
			set
			{
				if ((object.ReferenceEquals(KeywordsField, value) != true))
				{
					KeywordsField = value;
					RaisePropertyChanged("Keywords");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 5)]
		public string Application
		{
			get { return ApplicationField; }
			set
			{
				if ((object.ReferenceEquals(ApplicationField, value) != true))
				{
					ApplicationField = value;
					RaisePropertyChanged("Application");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 6)]
		public string Producer
		{
			get { return ProducerField; }
			set
			{
				if ((object.ReferenceEquals(ProducerField, value) != true))
				{
					ProducerField = value;
					RaisePropertyChanged("Producer");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 7)]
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
		
		[DataMemberAttribute(IsRequired = true, Order = 8)]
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
		
		[DataMemberAttribute(IsRequired = true, Order = 9)]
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
		
		[DataMemberAttribute(IsRequired = true, Order = 10)]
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
		
		[DataMemberAttribute(IsRequired = true, Order = 11)]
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
		
		[DataMemberAttribute(IsRequired = true, Order = 12)]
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
