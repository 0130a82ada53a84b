namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SleepActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class SleepActivity : ActivityNode {
        private Duration SleepDurationField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Duration SleepDuration {
            get {
                return this.SleepDurationField;
            }
            set {
                if ((object.ReferenceEquals(this.SleepDurationField, value) != true)) {
                    this.SleepDurationField = value;
                    this.RaisePropertyChanged("SleepDuration");
                }
            }
        }
    }
}
