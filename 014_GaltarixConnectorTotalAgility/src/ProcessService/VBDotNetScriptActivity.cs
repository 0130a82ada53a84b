namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="VBDotNetScriptActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class VBDotNetScriptActivity : ActivityNode {
        private string ScriptField;
        private string StartMethodField;
        private string ClassNamespaceField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Script {
            get {
                return this.ScriptField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptField, value) != true)) {
                    this.ScriptField = value;
                    this.RaisePropertyChanged("Script");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string StartMethod {
            get {
                return this.StartMethodField;
            }
            set {
                if ((object.ReferenceEquals(this.StartMethodField, value) != true)) {
                    this.StartMethodField = value;
                    this.RaisePropertyChanged("StartMethod");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public string ClassNamespace {
            get {
                return this.ClassNamespaceField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassNamespaceField, value) != true)) {
                    this.ClassNamespaceField = value;
                    this.RaisePropertyChanged("ClassNamespace");
                }
            }
        }
    }
}
