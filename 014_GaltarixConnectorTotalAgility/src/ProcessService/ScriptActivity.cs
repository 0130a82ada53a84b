namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ScriptActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ScriptActivity : ActivityNode {
        private string ScriptField;
        private ScriptingLanguageIdentity ScriptingLanguageField;
        private bool PreloadRunDataExchangeFunctionField;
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
        public ScriptingLanguageIdentity ScriptingLanguage {
            get {
                return this.ScriptingLanguageField;
            }
            set {
                if ((object.ReferenceEquals(this.ScriptingLanguageField, value) != true)) {
                    this.ScriptingLanguageField = value;
                    this.RaisePropertyChanged("ScriptingLanguage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public bool PreloadRunDataExchangeFunction {
            get {
                return this.PreloadRunDataExchangeFunctionField;
            }
            set {
                if ((this.PreloadRunDataExchangeFunctionField.Equals(value) != true)) {
                    this.PreloadRunDataExchangeFunctionField = value;
                    this.RaisePropertyChanged("PreloadRunDataExchangeFunction");
                }
            }
        }
    }
}
