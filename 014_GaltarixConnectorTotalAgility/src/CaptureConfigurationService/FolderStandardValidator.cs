namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService {
    using System.Runtime.Serialization;
    using System;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="FolderStandardValidator", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderStandardValidator : Galtarix.Connector.TotalAgility.CaptureConfigurationService.FolderValidator {
        
        private string ErrorMessageField;
        
        private int NumberOfDocumentsField;
        
        private short DocumentCountLevelField;
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity DocumentTypeIdentityField;
        
        private bool IsSameDocumentTypeField;
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string ErrorMessage {
            get {
                return this.ErrorMessageField;
            }
            set {
                if ((object.ReferenceEquals(this.ErrorMessageField, value) != true)) {
                    this.ErrorMessageField = value;
                    this.RaisePropertyChanged("ErrorMessage");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public int NumberOfDocuments {
            get {
                return this.NumberOfDocumentsField;
            }
            set {
                if ((this.NumberOfDocumentsField.Equals(value) != true)) {
                    this.NumberOfDocumentsField = value;
                    this.RaisePropertyChanged("NumberOfDocuments");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short DocumentCountLevel {
            get {
                return this.DocumentCountLevelField;
            }
            set {
                if ((this.DocumentCountLevelField.Equals(value) != true)) {
                    this.DocumentCountLevelField = value;
                    this.RaisePropertyChanged("DocumentCountLevel");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.DocumentTypeIdentity DocumentTypeIdentity {
            get {
                return this.DocumentTypeIdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.DocumentTypeIdentityField, value) != true)) {
                    this.DocumentTypeIdentityField = value;
                    this.RaisePropertyChanged("DocumentTypeIdentity");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public bool IsSameDocumentType {
            get {
                return this.IsSameDocumentTypeField;
            }
            set {
                if ((this.IsSameDocumentTypeField.Equals(value) != true)) {
                    this.IsSameDocumentTypeField = value;
                    this.RaisePropertyChanged("IsSameDocumentType");
                }
            }
        }
    }
}
