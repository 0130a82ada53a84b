namespace Galtarix.Connector.TotalAgility.CaptureDocumentService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="StandardValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class StandardValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator {
        
        private bool CheckForMaximumLengthField;
        
        private int MaximumLengthField;
        
        private bool CheckForMinimumLengthField;
        
        private int MinimumLengthField;
        
        private bool RestrictAllowedCharacterSetField;
        
        private string AllowedCharacterSetField;
        
        private bool DefineRestrictedCharacterSetField;
        
        private string RestrictedCharacterSetField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool CheckForMaximumLength {
            get {
                return this.CheckForMaximumLengthField;
            }
            set {
                if ((this.CheckForMaximumLengthField.Equals(value) != true)) {
                    this.CheckForMaximumLengthField = value;
                    this.RaisePropertyChanged("CheckForMaximumLength");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int MaximumLength {
            get {
                return this.MaximumLengthField;
            }
            set {
                if ((this.MaximumLengthField.Equals(value) != true)) {
                    this.MaximumLengthField = value;
                    this.RaisePropertyChanged("MaximumLength");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool CheckForMinimumLength {
            get {
                return this.CheckForMinimumLengthField;
            }
            set {
                if ((this.CheckForMinimumLengthField.Equals(value) != true)) {
                    this.CheckForMinimumLengthField = value;
                    this.RaisePropertyChanged("CheckForMinimumLength");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int MinimumLength {
            get {
                return this.MinimumLengthField;
            }
            set {
                if ((this.MinimumLengthField.Equals(value) != true)) {
                    this.MinimumLengthField = value;
                    this.RaisePropertyChanged("MinimumLength");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool RestrictAllowedCharacterSet {
            get {
                return this.RestrictAllowedCharacterSetField;
            }
            set {
                if ((this.RestrictAllowedCharacterSetField.Equals(value) != true)) {
                    this.RestrictAllowedCharacterSetField = value;
                    this.RaisePropertyChanged("RestrictAllowedCharacterSet");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string AllowedCharacterSet {
            get {
                return this.AllowedCharacterSetField;
            }
            set {
                if ((object.ReferenceEquals(this.AllowedCharacterSetField, value) != true)) {
                    this.AllowedCharacterSetField = value;
                    this.RaisePropertyChanged("AllowedCharacterSet");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public bool DefineRestrictedCharacterSet {
            get {
                return this.DefineRestrictedCharacterSetField;
            }
            set {
                if ((this.DefineRestrictedCharacterSetField.Equals(value) != true)) {
                    this.DefineRestrictedCharacterSetField = value;
                    this.RaisePropertyChanged("DefineRestrictedCharacterSet");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string RestrictedCharacterSet {
            get {
                return this.RestrictedCharacterSetField;
            }
            set {
                if ((object.ReferenceEquals(this.RestrictedCharacterSetField, value) != true)) {
                    this.RestrictedCharacterSetField = value;
                    this.RaisePropertyChanged("RestrictedCharacterSet");
                }
            }
        }
    }
}
