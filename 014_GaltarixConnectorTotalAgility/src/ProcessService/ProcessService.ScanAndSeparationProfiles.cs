namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ScanVrsProfile", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ScanVrsProfile : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private ScanVrsProfileIdentity IdentityField;
        
        private string DescriptionField;
        
        private short PaperSizeField;
        
        private short OrientationField;
        
        private short DuplexField;
        
        private short PaperSourceField;
        
        private int ResolutionField;
        
        private short ResultPixelTypeField;
        
        private bool DeskewField;
        
        private bool AutoCropField;
        
        private bool DiscardBlankPagesField;
        
        private bool AutoRotateField;
        
        private bool ImageEnhancementSettingsField;
        
        private bool TiffCompressionField;
        
        private int CompressionQualityField;
        
        private string EvrsSettingsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection ResourceACLField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private float LongEdgeLengthField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private float ShortEdgeLengthField;

        /// <summary>
        ///NOTE: This property is for internal use only and is subject to change.  Please do not use it.
        ///</summary>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string Description {
            get {
                return this.DescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true)) {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short PaperSize {
            get {
                return this.PaperSizeField;
            }
            set {
                if ((this.PaperSizeField.Equals(value) != true)) {
                    this.PaperSizeField = value;
                    this.RaisePropertyChanged("PaperSize");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short Orientation {
            get {
                return this.OrientationField;
            }
            set {
                if ((this.OrientationField.Equals(value) != true)) {
                    this.OrientationField = value;
                    this.RaisePropertyChanged("Orientation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short Duplex {
            get {
                return this.DuplexField;
            }
            set {
                if ((this.DuplexField.Equals(value) != true)) {
                    this.DuplexField = value;
                    this.RaisePropertyChanged("Duplex");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public short PaperSource {
            get {
                return this.PaperSourceField;
            }
            set {
                if ((this.PaperSourceField.Equals(value) != true)) {
                    this.PaperSourceField = value;
                    this.RaisePropertyChanged("PaperSource");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public int Resolution {
            get {
                return this.ResolutionField;
            }
            set {
                if ((this.ResolutionField.Equals(value) != true)) {
                    this.ResolutionField = value;
                    this.RaisePropertyChanged("Resolution");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public short ResultPixelType {
            get {
                return this.ResultPixelTypeField;
            }
            set {
                if ((this.ResultPixelTypeField.Equals(value) != true)) {
                    this.ResultPixelTypeField = value;
                    this.RaisePropertyChanged("ResultPixelType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public bool Deskew {
            get {
                return this.DeskewField;
            }
            set {
                if ((this.DeskewField.Equals(value) != true)) {
                    this.DeskewField = value;
                    this.RaisePropertyChanged("Deskew");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public bool AutoCrop {
            get {
                return this.AutoCropField;
            }
            set {
                if ((this.AutoCropField.Equals(value) != true)) {
                    this.AutoCropField = value;
                    this.RaisePropertyChanged("AutoCrop");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public bool DiscardBlankPages {
            get {
                return this.DiscardBlankPagesField;
            }
            set {
                if ((this.DiscardBlankPagesField.Equals(value) != true)) {
                    this.DiscardBlankPagesField = value;
                    this.RaisePropertyChanged("DiscardBlankPages");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public bool AutoRotate {
            get {
                return this.AutoRotateField;
            }
            set {
                if ((this.AutoRotateField.Equals(value) != true)) {
                    this.AutoRotateField = value;
                    this.RaisePropertyChanged("AutoRotate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool ImageEnhancementSettings {
            get {
                return this.ImageEnhancementSettingsField;
            }
            set {
                if ((this.ImageEnhancementSettingsField.Equals(value) != true)) {
                    this.ImageEnhancementSettingsField = value;
                    this.RaisePropertyChanged("ImageEnhancementSettings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public bool TiffCompression {
            get {
                return this.TiffCompressionField;
            }
            set {
                if ((this.TiffCompressionField.Equals(value) != true)) {
                    this.TiffCompressionField = value;
                    this.RaisePropertyChanged("TiffCompression");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public int CompressionQuality {
            get {
                return this.CompressionQualityField;
            }
            set {
                if ((this.CompressionQualityField.Equals(value) != true)) {
                    this.CompressionQualityField = value;
                    this.RaisePropertyChanged("CompressionQuality");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public string EvrsSettings {
            get {
                return this.EvrsSettingsField;
            }
            set {
                if ((object.ReferenceEquals(this.EvrsSettingsField, value) != true)) {
                    this.EvrsSettingsField = value;
                    this.RaisePropertyChanged("EvrsSettings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection ResourceACL {
            get {
                return this.ResourceACLField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceACLField, value) != true)) {
                    this.ResourceACLField = value;
                    this.RaisePropertyChanged("ResourceACL");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(Order=17)]
		public float LongEdgeLength {
			get {
				return this.LongEdgeLengthField;
			}
			set {
				if ((this.LongEdgeLengthField.Equals(value) != true)) {
					this.LongEdgeLengthField = value;
					this.RaisePropertyChanged("LongEdgeLength");
				}
			}
		}

        [System.Runtime.Serialization.DataMemberAttribute(Order=18)]
		public float ShortEdgeLength {
			get {
				return this.ShortEdgeLengthField;
			}
			set {
				if ((this.ShortEdgeLengthField.Equals(value) != true)) {
					this.ShortEdgeLengthField = value;
					this.RaisePropertyChanged("ShortEdgeLength");
				}
			}
		}
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SeparationProfile", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class SeparationProfile : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private SeparationProfileIdentity IdentityField;
        
        private string DescriptionField;
        
        private DocumentSeparationSettings DocumentSeparationField;
        
        private FolderSeparationSettings FolderSeparationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection ResourceACLField;
        
        /// <summary>
        ///NOTE: This property is for internal use only and is subject to change.  Please do not use it.
        ///</summary>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public SeparationProfileIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string Description {
            get {
                return this.DescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true)) {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public DocumentSeparationSettings DocumentSeparation {
            get {
                return this.DocumentSeparationField;
            }
            set {
                if ((object.ReferenceEquals(this.DocumentSeparationField, value) != true)) {
                    this.DocumentSeparationField = value;
                    this.RaisePropertyChanged("DocumentSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public FolderSeparationSettings FolderSeparation {
            get {
                return this.FolderSeparationField;
            }
            set {
                if ((object.ReferenceEquals(this.FolderSeparationField, value) != true)) {
                    this.FolderSeparationField = value;
                    this.RaisePropertyChanged("FolderSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection ResourceACL {
            get {
                return this.ResourceACLField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceACLField, value) != true)) {
                    this.ResourceACLField = value;
                    this.RaisePropertyChanged("ResourceACL");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="DocumentSeparationSettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class DocumentSeparationSettings : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short DocumentSeparationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.BarcodeTypeCollection BarcodeTypesField;
        
        private short PatchCodeTypeField;
        
        private short StartNewDocumentWhenField;
        
        private bool BarcodeSeparationField;
        
        private bool PatchCodeSeparationField;
        
        private bool BarcodeChecksumField;
        
        private string ValueStartTextField;
        
        private bool ValueStartTextUsesRegularExpressionField;
        
        private bool UseBarcodeValueForDocumentTypeField;
        
        private bool DeletePatchCodeSeparatorSheetField;
        
        private int SheetsPerDocumentField;
        
        /// <summary>
        ///NOTE: This property is for internal use only and is subject to change.  Please do not use it.
        ///</summary>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short DocumentSeparation {
            get {
                return this.DocumentSeparationField;
            }
            set {
                if ((this.DocumentSeparationField.Equals(value) != true)) {
                    this.DocumentSeparationField = value;
                    this.RaisePropertyChanged("DocumentSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public Galtarix.Connector.TotalAgility.ProcessService.BarcodeTypeCollection BarcodeTypes {
            get {
                return this.BarcodeTypesField;
            }
            set {
                if ((object.ReferenceEquals(this.BarcodeTypesField, value) != true)) {
                    this.BarcodeTypesField = value;
                    this.RaisePropertyChanged("BarcodeTypes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short PatchCodeType {
            get {
                return this.PatchCodeTypeField;
            }
            set {
                if ((this.PatchCodeTypeField.Equals(value) != true)) {
                    this.PatchCodeTypeField = value;
                    this.RaisePropertyChanged("PatchCodeType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short StartNewDocumentWhen {
            get {
                return this.StartNewDocumentWhenField;
            }
            set {
                if ((this.StartNewDocumentWhenField.Equals(value) != true)) {
                    this.StartNewDocumentWhenField = value;
                    this.RaisePropertyChanged("StartNewDocumentWhen");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool BarcodeSeparation {
            get {
                return this.BarcodeSeparationField;
            }
            set {
                if ((this.BarcodeSeparationField.Equals(value) != true)) {
                    this.BarcodeSeparationField = value;
                    this.RaisePropertyChanged("BarcodeSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public bool PatchCodeSeparation {
            get {
                return this.PatchCodeSeparationField;
            }
            set {
                if ((this.PatchCodeSeparationField.Equals(value) != true)) {
                    this.PatchCodeSeparationField = value;
                    this.RaisePropertyChanged("PatchCodeSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public bool BarcodeChecksum {
            get {
                return this.BarcodeChecksumField;
            }
            set {
                if ((this.BarcodeChecksumField.Equals(value) != true)) {
                    this.BarcodeChecksumField = value;
                    this.RaisePropertyChanged("BarcodeChecksum");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string ValueStartText {
            get {
                return this.ValueStartTextField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueStartTextField, value) != true)) {
                    this.ValueStartTextField = value;
                    this.RaisePropertyChanged("ValueStartText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public bool ValueStartTextUsesRegularExpression {
            get {
                return this.ValueStartTextUsesRegularExpressionField;
            }
            set {
                if ((this.ValueStartTextUsesRegularExpressionField.Equals(value) != true)) {
                    this.ValueStartTextUsesRegularExpressionField = value;
                    this.RaisePropertyChanged("ValueStartTextUsesRegularExpression");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public bool UseBarcodeValueForDocumentType {
            get {
                return this.UseBarcodeValueForDocumentTypeField;
            }
            set {
                if ((this.UseBarcodeValueForDocumentTypeField.Equals(value) != true)) {
                    this.UseBarcodeValueForDocumentTypeField = value;
                    this.RaisePropertyChanged("UseBarcodeValueForDocumentType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public bool DeletePatchCodeSeparatorSheet {
            get {
                return this.DeletePatchCodeSeparatorSheetField;
            }
            set {
                if ((this.DeletePatchCodeSeparatorSheetField.Equals(value) != true)) {
                    this.DeletePatchCodeSeparatorSheetField = value;
                    this.RaisePropertyChanged("DeletePatchCodeSeparatorSheet");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public int SheetsPerDocument {
            get {
                return this.SheetsPerDocumentField;
            }
            set {
                if ((this.SheetsPerDocumentField.Equals(value) != true)) {
                    this.SheetsPerDocumentField = value;
                    this.RaisePropertyChanged("SheetsPerDocument");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="BarcodeTypeCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="short")]
    [System.SerializableAttribute()]
    public class BarcodeTypeCollection : System.Collections.Generic.List<short> {
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FolderSeparationSettings", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class FolderSeparationSettings : System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short FolderSeparationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.BarcodeTypeCollection BarcodeTypesField;
        
        private short PatchCodeTypeField;
        
        private short CreateNewFolderWhenField;
        
        private bool BarcodeSeparationField;
        
        private bool PatchCodeSeparationField;
        
        private bool BarcodeChecksumField;
        
        private string ValueStartTextField;
        
        private bool ValueStartTextUsesRegularExpressionField;
        
        private bool UseBarcodeValueForFolderNameField;
        
        private bool DeletePatchCodeSeparatorSheetField;
        
        /// <summary>
        ///NOTE: This property is for internal use only and is subject to change.  Please do not use it.
        ///</summary>
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short FolderSeparation {
            get {
                return this.FolderSeparationField;
            }
            set {
                if ((this.FolderSeparationField.Equals(value) != true)) {
                    this.FolderSeparationField = value;
                    this.RaisePropertyChanged("FolderSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public Galtarix.Connector.TotalAgility.ProcessService.BarcodeTypeCollection BarcodeTypes {
            get {
                return this.BarcodeTypesField;
            }
            set {
                if ((object.ReferenceEquals(this.BarcodeTypesField, value) != true)) {
                    this.BarcodeTypesField = value;
                    this.RaisePropertyChanged("BarcodeTypes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short PatchCodeType {
            get {
                return this.PatchCodeTypeField;
            }
            set {
                if ((this.PatchCodeTypeField.Equals(value) != true)) {
                    this.PatchCodeTypeField = value;
                    this.RaisePropertyChanged("PatchCodeType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public short CreateNewFolderWhen {
            get {
                return this.CreateNewFolderWhenField;
            }
            set {
                if ((this.CreateNewFolderWhenField.Equals(value) != true)) {
                    this.CreateNewFolderWhenField = value;
                    this.RaisePropertyChanged("CreateNewFolderWhen");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool BarcodeSeparation {
            get {
                return this.BarcodeSeparationField;
            }
            set {
                if ((this.BarcodeSeparationField.Equals(value) != true)) {
                    this.BarcodeSeparationField = value;
                    this.RaisePropertyChanged("BarcodeSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public bool PatchCodeSeparation {
            get {
                return this.PatchCodeSeparationField;
            }
            set {
                if ((this.PatchCodeSeparationField.Equals(value) != true)) {
                    this.PatchCodeSeparationField = value;
                    this.RaisePropertyChanged("PatchCodeSeparation");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public bool BarcodeChecksum {
            get {
                return this.BarcodeChecksumField;
            }
            set {
                if ((this.BarcodeChecksumField.Equals(value) != true)) {
                    this.BarcodeChecksumField = value;
                    this.RaisePropertyChanged("BarcodeChecksum");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string ValueStartText {
            get {
                return this.ValueStartTextField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueStartTextField, value) != true)) {
                    this.ValueStartTextField = value;
                    this.RaisePropertyChanged("ValueStartText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public bool ValueStartTextUsesRegularExpression {
            get {
                return this.ValueStartTextUsesRegularExpressionField;
            }
            set {
                if ((this.ValueStartTextUsesRegularExpressionField.Equals(value) != true)) {
                    this.ValueStartTextUsesRegularExpressionField = value;
                    this.RaisePropertyChanged("ValueStartTextUsesRegularExpression");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public bool UseBarcodeValueForFolderName {
            get {
                return this.UseBarcodeValueForFolderNameField;
            }
            set {
                if ((this.UseBarcodeValueForFolderNameField.Equals(value) != true)) {
                    this.UseBarcodeValueForFolderNameField = value;
                    this.RaisePropertyChanged("UseBarcodeValueForFolderName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public bool DeletePatchCodeSeparatorSheet {
            get {
                return this.DeletePatchCodeSeparatorSheetField;
            }
            set {
                if ((this.DeletePatchCodeSeparatorSheetField.Equals(value) != true)) {
                    this.DeletePatchCodeSeparatorSheetField = value;
                    this.RaisePropertyChanged("DeletePatchCodeSeparatorSheet");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="DocumentTypeIdentityCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="DocumentTypeIdentity")]
    [System.SerializableAttribute()]
    public class DocumentTypeIdentityCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.ProcessService.DocumentTypeIdentity> {
    }
}
