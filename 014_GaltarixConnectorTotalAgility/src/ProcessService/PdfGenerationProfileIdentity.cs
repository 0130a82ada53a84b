using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.ComponentModel;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
	[Serializable]
	[DebuggerStepThrough]
	[GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[DataContractAttribute(Name = "PdfGenerationProfileIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
	public class PdfGenerationProfileIdentity : object, IExtensibleDataObject, INotifyPropertyChanged
	{
		
		[NonSerialized]
		private ExtensionDataObject extensionDataField;
		private string IdField;
		private string NameField;
		
		[BrowsableAttribute(false)]
		public ExtensionDataObject ExtensionData
		{
			get { return this.extensionDataField; }
			set { this.extensionDataField = value; }
		}
		
		[DataMemberAttribute(IsRequired = true)]
		public string Id
		{
			get { return IdField; }
			set
			{
				if ((object.ReferenceEquals(IdField, value) != true))
				{
					IdField = value;
					RaisePropertyChanged("Id");
				}
			}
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
