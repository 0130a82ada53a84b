namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ScanCaptureActivity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ScanCaptureActivity : ActivityNode
    {
        
        private ClassificationGroupIdentity ClassificationGroupField;
        private ScanVrsProfileIdentityCollection ScanVrsProfilesField;
        private short ClassificationGroupLevelField;
        private SeparationProfileIdentity SeparationProfileField;
        private ScanVrsProfileIdentity DefaultScanVrsProfileField;
        private System.Nullable<bool> ProcessLevelField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ClassificationGroupIdentity ClassificationGroup
        {
            get
            {
                return this.ClassificationGroupField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true))
                {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public ScanVrsProfileIdentityCollection ScanVrsProfiles
        {
            get
            {
                return this.ScanVrsProfilesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ScanVrsProfilesField, value) != true))
                {
                    this.ScanVrsProfilesField = value;
                    this.RaisePropertyChanged("ScanVrsProfiles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short ClassificationGroupLevel
        {
            get
            {
                return this.ClassificationGroupLevelField;
            }
            set
            {
                if ((this.ClassificationGroupLevelField.Equals(value) != true))
                {
                    this.ClassificationGroupLevelField = value;
                    this.RaisePropertyChanged("ClassificationGroupLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public SeparationProfileIdentity SeparationProfile
        {
            get
            {
                return this.SeparationProfileField;
            }
            set
            {
                if ((object.ReferenceEquals(this.SeparationProfileField, value) != true))
                {
                    this.SeparationProfileField = value;
                    this.RaisePropertyChanged("SeparationProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public ScanVrsProfileIdentity DefaultScanVrsProfile
        {
            get
            {
                return this.DefaultScanVrsProfileField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DefaultScanVrsProfileField, value) != true))
                {
                    this.DefaultScanVrsProfileField = value;
                    this.RaisePropertyChanged("DefaultScanVrsProfile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public System.Nullable<bool> ProcessLevel
        {
            get
            {
                return this.ProcessLevelField;
            }
            set
            {
                if ((this.ProcessLevelField.Equals(value) != true))
                {
                    this.ProcessLevelField = value;
                    this.RaisePropertyChanged("ProcessLevel");
                }
            }
        }
    }
}
