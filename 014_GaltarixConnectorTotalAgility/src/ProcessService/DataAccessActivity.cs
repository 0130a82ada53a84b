namespace Galtarix.Connector.TotalAgility.ProcessService {
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="DataAccessActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class DataAccessActivity : ActivityNode {
        private string QueryStatementField;
        private short ActionTypeField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string QueryStatement {
            get {
                return this.QueryStatementField;
            }
            set {
                if ((object.ReferenceEquals(this.QueryStatementField, value) != true)) {
                    this.QueryStatementField = value;
                    this.RaisePropertyChanged("QueryStatement");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short ActionType {
            get {
                return this.ActionTypeField;
            }
            set {
                if ((this.ActionTypeField.Equals(value) != true)) {
                    this.ActionTypeField = value;
                    this.RaisePropertyChanged("ActionType");
                }
            }
        }
    }
}
