namespace Galtarix.Connector.TotalAgility.JobService {

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobProperties2", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class JobProperties2 : JobProperties {
        
        private string languageField;
        
        private string supportingInfoField;
        
        private WorkQueueDefinitionIdentity workQueueDefinitionField;
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Language {
            get {
                return this.languageField;
            }
            set {
                if (!object.ReferenceEquals(this.languageField, value)) {
                    this.languageField = value;
                    this.RaisePropertyChanged("Language");
                }
            }
        }
        
        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string SupportingInfo {
            get {
                return this.supportingInfoField;
            }
            set {
                if (!object.ReferenceEquals(this.supportingInfoField, value)) {
                    this.supportingInfoField = value;
                    this.RaisePropertyChanged("SupportingInfo");
                }
            }
        }

        /// <remarks/>
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public WorkQueueDefinitionIdentity WorkQueueDefinition {
            get {
                return this.workQueueDefinitionField;
            }
            set {
                if (!object.ReferenceEquals(this.workQueueDefinitionField, value)) {
                    this.workQueueDefinitionField = value;
                    this.RaisePropertyChanged("WorkQueueDefinition");
                }
            }
        }
    }
}
