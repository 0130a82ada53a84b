using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;
using System;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[DebuggerStepThrough]
	[DataContractAttribute(Name = "DotNetActivity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	public class DotNetActivity : ActivityNode
	{
		private string AssemblyIdField;
		private short AssemblyLoadTypeField;
		private string AssemblyNameField;
		private string ClassNameField;
		private string MethodNameField;
		private short DuplicateMethodNoField;
		private string ParametersMappingXmlField;
		private short NumberOfParametersField;

		[DataMemberAttribute(IsRequired = true)]
		public string AssemblyId
		{
			get { return AssemblyIdField; }
			set
			{
				if ((object.ReferenceEquals(AssemblyIdField, value) != true))
				{
					AssemblyIdField = value;
					RaisePropertyChanged("AssemblyId");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public short AssemblyLoadType
		{
			get { return AssemblyLoadTypeField; }
			set
			{
				if ((AssemblyLoadTypeField.Equals(value) != true))
				{
					AssemblyLoadTypeField = value;
					RaisePropertyChanged("AssemblyLoadType");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string AssemblyName
		{
			get { return AssemblyNameField; }
			set
			{
				if ((object.ReferenceEquals(AssemblyNameField, value) != true))
				{
					AssemblyNameField = value;
					RaisePropertyChanged("AssemblyName");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string ClassName
		{
			get { return ClassNameField; }
			set
			{
				if ((object.ReferenceEquals(ClassNameField, value) != true))
				{
					ClassNameField = value;
					RaisePropertyChanged("ClassName");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string MethodName
		{
			get { return MethodNameField; }
			set
			{
				if ((object.ReferenceEquals(MethodNameField, value) != true))
				{
					MethodNameField = value;
					RaisePropertyChanged("MethodName");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 5)]
		public short DuplicateMethodNo
		{
			get { return DuplicateMethodNoField; }
			set
			{
				if ((DuplicateMethodNoField.Equals(value) != true))
				{
					DuplicateMethodNoField = value;
					RaisePropertyChanged("DuplicateMethodNo");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 6)]
		public string ParametersMappingXml
		{
			get { return ParametersMappingXmlField; }
			set
			{
				if ((object.ReferenceEquals(ParametersMappingXmlField, value) != true))
				{
					ParametersMappingXmlField = value;
					RaisePropertyChanged("ParametersMappingXml");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 7)]
		public short NumberOfParameters
		{
			get { return NumberOfParametersField; }
			set
			{
				if ((NumberOfParametersField.Equals(value) != true))
				{
					NumberOfParametersField = value;
					RaisePropertyChanged("NumberOfParameters");
				}
			}
		}
	}
}
