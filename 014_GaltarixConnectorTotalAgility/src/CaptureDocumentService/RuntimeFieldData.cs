namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.Runtime.Serialization.DataContractAttribute(Name="RuntimeFieldData", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    public class RuntimeFieldData : Galtarix.Connector.TotalAgility.CaptureDocumentService.RuntimeField {
        
        private double ConfidenceField;
        
        private bool InheritedField;
        
        private bool IsFolderField;
        
        private bool IsReadOnlyField;
        
        private int NumKeyStrokesField;
        
        private RuntimeTableField TableField;
        
        private short FieldTypeField;
        
        private string ValidValueField;
        
        private System.Nullable<System.DateTime> DateValueField;
        
        private System.Nullable<double> DoubleValueField;
        
        private string ErrorDescriptionField;
        
        private bool ExtractionConfidentField;
        
        private bool ForcedValidField;
        
        private string ForcedValidDescriptionField;
        
        private int PageIndexField;
        
        private bool ValidField;
        
        private bool VerifiedField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public double Confidence {
            get {
                return this.ConfidenceField;
            }
            set {
                if ((this.ConfidenceField.Equals(value) != true)) {
                    this.ConfidenceField = value;
                    this.RaisePropertyChanged("Confidence");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool Inherited {
            get {
                return this.InheritedField;
            }
            set {
                if ((this.InheritedField.Equals(value) != true)) {
                    this.InheritedField = value;
                    this.RaisePropertyChanged("Inherited");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool IsFolder {
            get {
                return this.IsFolderField;
            }
            set {
                if ((this.IsFolderField.Equals(value) != true)) {
                    this.IsFolderField = value;
                    this.RaisePropertyChanged("IsFolder");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool IsReadOnly {
            get {
                return this.IsReadOnlyField;
            }
            set {
                if ((this.IsReadOnlyField.Equals(value) != true)) {
                    this.IsReadOnlyField = value;
                    this.RaisePropertyChanged("IsReadOnly");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int NumKeyStrokes {
            get {
                return this.NumKeyStrokesField;
            }
            set {
                if ((this.NumKeyStrokesField.Equals(value) != true)) {
                    this.NumKeyStrokesField = value;
                    this.RaisePropertyChanged("NumKeyStrokes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public RuntimeTableField Table {
            get {
                return this.TableField;
            }
            set {
                if ((object.ReferenceEquals(this.TableField, value) != true)) {
                    this.TableField = value;
                    this.RaisePropertyChanged("Table");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public short FieldType {
            get {
                return this.FieldTypeField;
            }
            set {
                if ((this.FieldTypeField.Equals(value) != true)) {
                    this.FieldTypeField = value;
                    this.RaisePropertyChanged("FieldType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string ValidValue {
            get {
                return this.ValidValueField;
            }
            set {
                if ((object.ReferenceEquals(this.ValidValueField, value) != true)) {
                    this.ValidValueField = value;
                    this.RaisePropertyChanged("ValidValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.Nullable<System.DateTime> DateValue {
            get {
                return this.DateValueField;
            }
            set {
                if ((this.DateValueField.Equals(value) != true)) {
                    this.DateValueField = value;
                    this.RaisePropertyChanged("DateValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public System.Nullable<double> DoubleValue {
            get {
                return this.DoubleValueField;
            }
            set {
                if ((this.DoubleValueField.Equals(value) != true)) {
                    this.DoubleValueField = value;
                    this.RaisePropertyChanged("DoubleValue");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string ErrorDescription {
            get {
                return this.ErrorDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorDescriptionField, value) != true)) {
                    this.ErrorDescriptionField = value;
                    this.RaisePropertyChanged("ErrorDescription");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public bool ExtractionConfident {
            get {
                return this.ExtractionConfidentField;
            }
            set {
                if ((this.ExtractionConfidentField.Equals(value) != true)) {
                    this.ExtractionConfidentField = value;
                    this.RaisePropertyChanged("ExtractionConfident");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool ForcedValid {
            get {
                return this.ForcedValidField;
            }
            set {
                if ((this.ForcedValidField.Equals(value) != true)) {
                    this.ForcedValidField = value;
                    this.RaisePropertyChanged("ForcedValid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public string ForcedValidDescription {
            get {
                return this.ForcedValidDescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.ForcedValidDescriptionField, value) != true)) {
                    this.ForcedValidDescriptionField = value;
                    this.RaisePropertyChanged("ForcedValidDescription");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public int PageIndex {
            get {
                return this.PageIndexField;
            }
            set {
                if ((this.PageIndexField.Equals(value) != true)) {
                    this.PageIndexField = value;
                    this.RaisePropertyChanged("PageIndex");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool Valid {
            get {
                return this.ValidField;
            }
            set {
                if ((this.ValidField.Equals(value) != true)) {
                    this.ValidField = value;
                    this.RaisePropertyChanged("Valid");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public bool Verified {
            get {
                return this.VerifiedField;
            }
            set {
                if ((this.VerifiedField.Equals(value) != true)) {
                    this.VerifiedField = value;
                    this.RaisePropertyChanged("Verified");
                }
            }
        }
    }
}
