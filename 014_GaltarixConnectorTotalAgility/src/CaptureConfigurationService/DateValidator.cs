namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using FieldValidator = Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator;
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="DateValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class DateValidator : Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator {
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity FormatterIdentityField;
        
        private bool CheckBeforeReferenceDateField;
        
        private bool CheckAfterReferenceDateField;
        
        private int NoOfDaysBeforeReferenceDateField;
        
        private int NoOfDaysAfterReferenceDateField;
        
        private short ReferenceDateTypeField;
        
        private System.DateTime ReferenceFixedDateField;
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.FieldFormatterIdentity FormatterIdentity {
            get {
                return this.FormatterIdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.FormatterIdentityField, value) != true)) {
                    this.FormatterIdentityField = value;
                    this.RaisePropertyChanged("FormatterIdentity");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public bool CheckBeforeReferenceDate {
            get {
                return this.CheckBeforeReferenceDateField;
            }
            set {
                if ((this.CheckBeforeReferenceDateField.Equals(value) != true)) {
                    this.CheckBeforeReferenceDateField = value;
                    this.RaisePropertyChanged("CheckBeforeReferenceDate");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool CheckAfterReferenceDate {
            get {
                return this.CheckAfterReferenceDateField;
            }
            set {
                if ((this.CheckAfterReferenceDateField.Equals(value) != true)) {
                    this.CheckAfterReferenceDateField = value;
                    this.RaisePropertyChanged("CheckAfterReferenceDate");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public int NoOfDaysBeforeReferenceDate {
            get {
                return this.NoOfDaysBeforeReferenceDateField;
            }
            set {
                if ((this.NoOfDaysBeforeReferenceDateField.Equals(value) != true)) {
                    this.NoOfDaysBeforeReferenceDateField = value;
                    this.RaisePropertyChanged("NoOfDaysBeforeReferenceDate");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public int NoOfDaysAfterReferenceDate {
            get {
                return this.NoOfDaysAfterReferenceDateField;
            }
            set {
                if ((this.NoOfDaysAfterReferenceDateField.Equals(value) != true)) {
                    this.NoOfDaysAfterReferenceDateField = value;
                    this.RaisePropertyChanged("NoOfDaysAfterReferenceDate");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public short ReferenceDateType {
            get {
                return this.ReferenceDateTypeField;
            }
            set {
                if ((this.ReferenceDateTypeField.Equals(value) != true)) {
                    this.ReferenceDateTypeField = value;
                    this.RaisePropertyChanged("ReferenceDateType");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.DateTime ReferenceFixedDate {
            get {
                return this.ReferenceFixedDateField;
            }
            set {
                if ((this.ReferenceFixedDateField.Equals(value) != true)) {
                    this.ReferenceFixedDateField = value;
                    this.RaisePropertyChanged("ReferenceFixedDate");
                }
            }
        }
    }
}
