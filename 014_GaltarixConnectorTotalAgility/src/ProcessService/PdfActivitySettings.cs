using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[DataContractAttribute(Name = "PdfActivitySettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[DebuggerStepThrough]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	public class PdfActivitySettings : ActivitySettings
	{
		private PdfGenerationProfileIdentity PdfProfileIdField;
		private PropertyValueSource TitleField;
		private PropertyValueSource SubjectField;
		private PropertyValueSource AuthorField;
		private PropertyValueSource KeywordsField;
		private PropertyValueSource ApplicationField;
		private PropertyValueSource ProducerField;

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
		public PropertyValueSource Title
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
		public PropertyValueSource Subject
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
		public PropertyValueSource Author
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
		public PropertyValueSource Keywords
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
		public PropertyValueSource Application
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
		public PropertyValueSource Producer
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
	}
}
