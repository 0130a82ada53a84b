using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.ComponentModel;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[DataContractAttribute(Name = "Action", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	[DebuggerStepThrough]
	public class Action : object, IExtensibleDataObject, INotifyPropertyChanged
	{
		
		[NonSerialized]
		private ExtensionDataObject extensionDataField;
		private string NameField;
		private short ActionTypeField;
		private ImageProcessingActivitySettings ImageProcessingActivitySettingsField;
		private SeparationClassificationCaptureActivitySettings SeparationClassificationCaptureActivitySettingsField;
		
		[BrowsableAttribute(false)]
		public ExtensionDataObject ExtensionData
		{
			get { return this.extensionDataField; }
			set { this.extensionDataField = value; }
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string Name
		{
			get { return NameField; }
			set
			{
				if ((object.ReferenceEquals(NameField, value) != true))
				{
					NameField = value;
					RaisePropertyChanged("Name");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 1)]
		public short ActionType
		{
			get { return ActionTypeField; }
			set
			{
				if ((ActionTypeField.Equals(value) != true))
				{
					ActionTypeField = value;
					RaisePropertyChanged("ActionType");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 2)]
		public ImageProcessingActivitySettings ImageProcessingActivitySettings
		{
			get { return ImageProcessingActivitySettingsField; }
			set
			{
				if ((object.ReferenceEquals(ImageProcessingActivitySettingsField, value) != true))
				{
					ImageProcessingActivitySettingsField = value;
					RaisePropertyChanged("ImageProcessingActivitySettings");
				}
			}
		}
		
		[DataMemberAttribute(IsRequired = true, Order = 3)]
		public SeparationClassificationCaptureActivitySettings SeparationClassificationCaptureActivitySettings
		{
			get { return SeparationClassificationCaptureActivitySettingsField; }
			set
			{
				if ((object.ReferenceEquals(SeparationClassificationCaptureActivitySettingsField, value) != true))
				{
					SeparationClassificationCaptureActivitySettingsField = value;
					RaisePropertyChanged("SeparationClassificationCaptureActivitySettings");
				}
			}
		}
		public event PropertyChangedEventHandler PropertyChanged;

		protected void RaisePropertyChanged(string propertyName)
		{
			PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new PropertyChangedEventArgs(propertyName));
			}
		}
	}
}
