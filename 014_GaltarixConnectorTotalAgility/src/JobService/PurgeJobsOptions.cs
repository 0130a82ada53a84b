using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.JobService
{
	[Serializable]
	[DebuggerStepThrough]
	[GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
	[DataContract(Name = "PurgeJobsOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	public class PurgeJobsOptions : IExtensibleDataObject, INotifyPropertyChanged
	{
		[NonSerialized]
		private ExtensionDataObject extensionDataField;

		private DateTime? FromDateField;

		private DateTime? ToDateField;

		private bool PurgeLiveDataField;

		private bool PurgeFinishedDataField;

		[Browsable(false)]
		public ExtensionDataObject ExtensionData
		{
			get { return this.extensionDataField; }
			set { this.extensionDataField = value; }
		}

		[DataMember(IsRequired = true)]
		public DateTime? FromDate
		{
			get { return this.FromDateField; }
			set
			{
				if (!this.FromDateField.Equals(value))
				{
					this.FromDateField = value;
					this.RaisePropertyChanged("FromDate");
				}
			}
		}

		[DataMember(IsRequired = true)]
		public DateTime? ToDate
		{
			get { return this.ToDateField; }
			set
			{
				if (!this.ToDateField.Equals(value))
				{
					this.ToDateField = value;
					this.RaisePropertyChanged("ToDate");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 2)]
		public bool PurgeLiveData
		{
			get { return this.PurgeLiveDataField; }
			set
			{
				if (!this.PurgeLiveDataField.Equals(value))
				{
					this.PurgeLiveDataField = value;
					this.RaisePropertyChanged("PurgeLiveData");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 3)]
		public bool PurgeFinishedData
		{
			get { return this.PurgeFinishedDataField; }
			set
			{
				if (!this.PurgeFinishedDataField.Equals(value))
				{
					this.PurgeFinishedDataField = value;
					this.RaisePropertyChanged("PurgeFinishedData");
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
