namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="JobOwnerActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class JobOwnerActivity : ActivityNode {
        private ActivityResource OwnerResourceField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ActivityResource OwnerResource {
            get {
                return this.OwnerResourceField;
            }
            set {
                if ((object.ReferenceEquals(this.OwnerResourceField, value) != true)) {
                    this.OwnerResourceField = value;
                    this.RaisePropertyChanged("OwnerResource");
                }
            }
        }
    }
}
