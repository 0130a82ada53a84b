namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="WebServiceActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class WebServiceActivity : ActivityNode {
        private string WebServiceIdField;
        private string WebServiceNameField;
        private string ClassNameField;
        private string MethodNameField;
        private short DuplicateMethodNoField;
        private string ParametersMappingXmlField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string WebServiceId {
            get {
                return this.WebServiceIdField;
            }
            set {
                if ((object.ReferenceEquals(this.WebServiceIdField, value) != true)) {
                    this.WebServiceIdField = value;
                    this.RaisePropertyChanged("WebServiceId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string WebServiceName {
            get {
                return this.WebServiceNameField;
            }
            set {
                if ((object.ReferenceEquals(this.WebServiceNameField, value) != true)) {
                    this.WebServiceNameField = value;
                    this.RaisePropertyChanged("WebServiceName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string ClassName {
            get {
                return this.ClassNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassNameField, value) != true)) {
                    this.ClassNameField = value;
                    this.RaisePropertyChanged("ClassName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public string MethodName {
            get {
                return this.MethodNameField;
            }
            set {
                if ((object.ReferenceEquals(this.MethodNameField, value) != true)) {
                    this.MethodNameField = value;
                    this.RaisePropertyChanged("MethodName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short DuplicateMethodNo {
            get {
                return this.DuplicateMethodNoField;
            }
            set {
                if ((this.DuplicateMethodNoField.Equals(value) != true)) {
                    this.DuplicateMethodNoField = value;
                    this.RaisePropertyChanged("DuplicateMethodNo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string ParametersMappingXml {
            get {
                return this.ParametersMappingXmlField;
            }
            set {
                if ((object.ReferenceEquals(this.ParametersMappingXmlField, value) != true)) {
                    this.ParametersMappingXmlField = value;
                    this.RaisePropertyChanged("ParametersMappingXml");
                }
            }
        }
    }
}
