namespace Galtarix.Connector.TotalAgility.ProcessService {
    using VariableIdentity = Galtarix.Connector.TotalAgility.JobService.VariableIdentity;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="XmlActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class XmlActivity : ActivityNode {
        private short ActionTypeField;
        private short ValueTypeField;
        private XmlExpression ExplicitExpressionField;
        private VariableIdentity ExpressionVariableField;
        private string ValueNameField;
        private string ValueTextField;
        private VariableIdentity ValueVariableField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short ValueType {
            get {
                return this.ValueTypeField;
            }
            set {
                if ((this.ValueTypeField.Equals(value) != true)) {
                    this.ValueTypeField = value;
                    this.RaisePropertyChanged("ValueType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public XmlExpression ExplicitExpression {
            get {
                return this.ExplicitExpressionField;
            }
            set {
                if ((object.ReferenceEquals(this.ExplicitExpressionField, value) != true)) {
                    this.ExplicitExpressionField = value;
                    this.RaisePropertyChanged("ExplicitExpression");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public VariableIdentity ExpressionVariable {
            get {
                return this.ExpressionVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpressionVariableField, value) != true)) {
                    this.ExpressionVariableField = value;
                    this.RaisePropertyChanged("ExpressionVariable");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public string ValueName {
            get {
                return this.ValueNameField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueNameField, value) != true)) {
                    this.ValueNameField = value;
                    this.RaisePropertyChanged("ValueName");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public string ValueText {
            get {
                return this.ValueTextField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueTextField, value) != true)) {
                    this.ValueTextField = value;
                    this.RaisePropertyChanged("ValueText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public VariableIdentity ValueVariable {
            get {
                return this.ValueVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.ValueVariableField, value) != true)) {
                    this.ValueVariableField = value;
                    this.RaisePropertyChanged("ValueVariable");
                }
            }
        }
    }
}
