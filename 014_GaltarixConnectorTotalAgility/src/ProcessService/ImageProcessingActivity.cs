namespace Galtarix.Connector.TotalAgility.ProcessService {
    using VariableIdentity2 = Galtarix.Connector.TotalAgility.JobService.VariableIdentity2;
    using System.Runtime.Serialization;
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ImageProcessingActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ImageProcessingActivity : ActivityNode {
        private ScanVrsProfileIdentity ScanVrsProfilesField;
        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private VariableIdentity2 ScanVrsProfileVariableField;
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileIdentity ScanVrsProfiles {
            get {
                return this.ScanVrsProfilesField;
            }
            set {
                if ((object.ReferenceEquals(this.ScanVrsProfilesField, value) != true)) {
                    this.ScanVrsProfilesField = value;
                    this.RaisePropertyChanged("ScanVrsProfiles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=1)]
        public VariableIdentity2 ScanVrsProfileVariable {
            get {
                return this.ScanVrsProfileVariableField;
            }
            set {
                if ((object.ReferenceEquals(this.ScanVrsProfileVariableField, value) != true)) {
                    this.ScanVrsProfileVariableField = value;
                    this.RaisePropertyChanged("ScanVrsProfileVariable");
                }
            }
        }
    }
}
