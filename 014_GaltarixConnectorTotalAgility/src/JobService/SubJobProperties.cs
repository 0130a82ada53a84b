using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.JobService
{
	[Serializable]
	[GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
	[DataContract(Name = "SubJobProperties", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[DebuggerStepThrough]
	public class SubJobProperties : IExtensibleDataObject, INotifyPropertyChanged
	{
		[NonSerialized]
		private ExtensionDataObject extensionDataField;

		private JobIdentity JobIdentityField;

		private JobIdentity SubJobIdentityField;

		private ProcessIdentity ProcessField;

		private JobVariableCollection VariablesField;

		private JobHistoryCollection HistoryField;

		[Browsable(false)]
		public ExtensionDataObject ExtensionData
		{
			get { return this.extensionDataField; }
			set { this.extensionDataField = value; }
		}

		[DataMember(IsRequired = true)]
		public JobIdentity JobIdentity
		{
			get { return this.JobIdentityField; }
			set
			{
				if (!object.ReferenceEquals(this.JobIdentityField, value))
				{
					this.JobIdentityField = value;
					this.RaisePropertyChanged("JobIdentity");
				}
			}
		}

		[DataMember(IsRequired = true)]
		public JobIdentity SubJobIdentity
		{
			get { return this.SubJobIdentityField; }
			set
			{
				if (!object.ReferenceEquals(this.SubJobIdentityField, value))
				{
					this.SubJobIdentityField = value;
					this.RaisePropertyChanged("SubJobIdentity");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 2)]
		public ProcessIdentity Process
		{
			get { return this.ProcessField; }
			set
			{
				if (!object.ReferenceEquals(this.ProcessField, value))
				{
					this.ProcessField = value;
					this.RaisePropertyChanged("Process");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 3)]
		public JobVariableCollection Variables
		{
			get { return this.VariablesField; }
			set
			{
				if (!object.ReferenceEquals(this.VariablesField, value))
				{
					this.VariablesField = value;
					this.RaisePropertyChanged("Variables");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 4)]
		public JobHistoryCollection History
		{
			get { return this.HistoryField; }
			set
			{
				if (!object.ReferenceEquals(this.HistoryField, value))
				{
					this.HistoryField = value;
					this.RaisePropertyChanged("History");
				}
			}
		}

		public event PropertyChangedEventHandler PropertyChanged;

		protected void RaisePropertyChanged(string propertyName)
		{
			PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if (propertyChanged != null)
			{
				propertyChanged(this, new PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
