namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PageData2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public partial class PageData2 : PageData {
        
        private int IndexField;
        
        private bool UseSheetIdField;
        
        private string SheetIdField;
        
        private bool UseIsFrontField;
        
        private bool IsFrontField;
        
        private bool UseHorizontalResolutionField;
        
        private float HorizontalResolutionField;
        
        private bool UseVerticalResolutionField;
        
        private float VerticalResolutionField;
        
        private bool UseRotationTypeField;
        
        private short RotationTypeField;
        
        private bool UseBarcodesField;
        
        private BarcodeCollection BarcodesField;
        
        private bool UseLayoutHeightField;
        
        private int LayoutHeightField;
        
        private bool UseLayoutWidthField;
        
        private int LayoutWidthField;
        
        private bool UseImprintedTextField;
        
        private string ImprintedTextField;
        
        private bool UseVrsProcessedField;
        
        private bool VrsProcessedField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int Index {
            get {
                return this.IndexField;
            }
            set {
                if ((this.IndexField.Equals(value) != true)) {
                    this.IndexField = value;
                    this.RaisePropertyChanged("Index");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool UseSheetId {
            get {
                return this.UseSheetIdField;
            }
            set {
                if ((this.UseSheetIdField.Equals(value) != true)) {
                    this.UseSheetIdField = value;
                    this.RaisePropertyChanged("UseSheetId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string SheetId {
            get {
                return this.SheetIdField;
            }
            set {
                if ((object.ReferenceEquals(this.SheetIdField, value) != true)) {
                    this.SheetIdField = value;
                    this.RaisePropertyChanged("SheetId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public bool UseIsFront {
            get {
                return this.UseIsFrontField;
            }
            set {
                if ((this.UseIsFrontField.Equals(value) != true)) {
                    this.UseIsFrontField = value;
                    this.RaisePropertyChanged("UseIsFront");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool IsFront {
            get {
                return this.IsFrontField;
            }
            set {
                if ((this.IsFrontField.Equals(value) != true)) {
                    this.IsFrontField = value;
                    this.RaisePropertyChanged("IsFront");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public bool UseHorizontalResolution {
            get {
                return this.UseHorizontalResolutionField;
            }
            set {
                if ((this.UseHorizontalResolutionField.Equals(value) != true)) {
                    this.UseHorizontalResolutionField = value;
                    this.RaisePropertyChanged("UseHorizontalResolution");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public float HorizontalResolution {
            get {
                return this.HorizontalResolutionField;
            }
            set {
                if ((this.HorizontalResolutionField.Equals(value) != true)) {
                    this.HorizontalResolutionField = value;
                    this.RaisePropertyChanged("HorizontalResolution");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public bool UseVerticalResolution {
            get {
                return this.UseVerticalResolutionField;
            }
            set {
                if ((this.UseVerticalResolutionField.Equals(value) != true)) {
                    this.UseVerticalResolutionField = value;
                    this.RaisePropertyChanged("UseVerticalResolution");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public float VerticalResolution {
            get {
                return this.VerticalResolutionField;
            }
            set {
                if ((this.VerticalResolutionField.Equals(value) != true)) {
                    this.VerticalResolutionField = value;
                    this.RaisePropertyChanged("VerticalResolution");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public bool UseRotationType {
            get {
                return this.UseRotationTypeField;
            }
            set {
                if ((this.UseRotationTypeField.Equals(value) != true)) {
                    this.UseRotationTypeField = value;
                    this.RaisePropertyChanged("UseRotationType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public short RotationType {
            get {
                return this.RotationTypeField;
            }
            set {
                if ((this.RotationTypeField.Equals(value) != true)) {
                    this.RotationTypeField = value;
                    this.RaisePropertyChanged("RotationType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public bool UseBarcodes {
            get {
                return this.UseBarcodesField;
            }
            set {
                if ((this.UseBarcodesField.Equals(value) != true)) {
                    this.UseBarcodesField = value;
                    this.RaisePropertyChanged("UseBarcodes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public BarcodeCollection Barcodes {
            get {
                return this.BarcodesField;
            }
            set {
                if ((object.ReferenceEquals(this.BarcodesField, value) != true)) {
                    this.BarcodesField = value;
                    this.RaisePropertyChanged("Barcodes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public bool UseLayoutHeight {
            get {
                return this.UseLayoutHeightField;
            }
            set {
                if ((this.UseLayoutHeightField.Equals(value) != true)) {
                    this.UseLayoutHeightField = value;
                    this.RaisePropertyChanged("UseLayoutHeight");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public int LayoutHeight {
            get {
                return this.LayoutHeightField;
            }
            set {
                if ((this.LayoutHeightField.Equals(value) != true)) {
                    this.LayoutHeightField = value;
                    this.RaisePropertyChanged("LayoutHeight");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool UseLayoutWidth {
            get {
                return this.UseLayoutWidthField;
            }
            set {
                if ((this.UseLayoutWidthField.Equals(value) != true)) {
                    this.UseLayoutWidthField = value;
                    this.RaisePropertyChanged("UseLayoutWidth");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public int LayoutWidth {
            get {
                return this.LayoutWidthField;
            }
            set {
                if ((this.LayoutWidthField.Equals(value) != true)) {
                    this.LayoutWidthField = value;
                    this.RaisePropertyChanged("LayoutWidth");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public bool UseImprintedText {
            get {
                return this.UseImprintedTextField;
            }
            set {
                if ((this.UseImprintedTextField.Equals(value) != true)) {
                    this.UseImprintedTextField = value;
                    this.RaisePropertyChanged("UseImprintedText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public string ImprintedText {
            get {
                return this.ImprintedTextField;
            }
            set {
                if ((object.ReferenceEquals(this.ImprintedTextField, value) != true)) {
                    this.ImprintedTextField = value;
                    this.RaisePropertyChanged("ImprintedText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public bool UseVrsProcessed {
            get {
                return this.UseVrsProcessedField;
            }
            set {
                if ((this.UseVrsProcessedField.Equals(value) != true)) {
                    this.UseVrsProcessedField = value;
                    this.RaisePropertyChanged("UseVrsProcessed");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public bool VrsProcessed {
            get {
                return this.VrsProcessedField;
            }
            set {
                if ((this.VrsProcessedField.Equals(value) != true)) {
                    this.VrsProcessedField = value;
                    this.RaisePropertyChanged("VrsProcessed");
                }
            }
        }
    }
}
