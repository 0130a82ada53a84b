using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.JobService
{
	[Serializable]
	[DebuggerStepThrough]
	[DataContract(Name = "JobProgressOutput", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
	public class JobProgressOutput : IExtensibleDataObject, INotifyPropertyChanged
	{
		[NonSerialized]
		private ExtensionDataObject extensionDataField;

		private JobIdentity JobIdentityField;

		private JobActivityInfoCollection ManualPendingActivitiesField;

		private JobStatus JobStatusField;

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
		public JobActivityInfoCollection ManualPendingActivities
		{
			get { return this.ManualPendingActivitiesField; }
			set
			{
				if (!object.ReferenceEquals(this.ManualPendingActivitiesField, value))
				{
					this.ManualPendingActivitiesField = value;
					this.RaisePropertyChanged("ManualPendingActivities");
				}
			}
		}

		[DataMember(IsRequired = true, Order = 2)]
		public JobStatus JobStatus
		{
			get { return this.JobStatusField; }
			set
			{
				if (!object.ReferenceEquals(this.JobStatusField, value))
				{
					this.JobStatusField = value;
					this.RaisePropertyChanged("JobStatus");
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
