namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(JobOwnerActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DataAccessActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(XmlActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(WebServiceActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScanCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ExtractionCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DocumentReviewCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(DotNetActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ValidationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(PDFGenerationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SeparationClassificationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ImageProcessingActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(CompositeActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VerificationCaptureActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(VBDotNetScriptActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(SleepActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ScriptActivity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(ResourceInfoActivity))]
    [System.Runtime.Serialization.DataContractAttribute(Name="ActivityNode", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ActivityNode : Node
    {
        
        private bool UsePreviousUserField;
        private short SkillLevelField;
        private short SecurityLevelField;
        private Duration TargetDurationField;
        private short PriorityField;
        private bool AutomaticField;
        private Duration LagDurationField;
        private double FixedCostField;
        private double ExpectedCostField;
        private string AssociatedFileField;
        private string DescriptionField;
        private short RuntimeSettingField;
        private bool NegativeDurationField;
        private string TargetTimeVariedField;
        private RagStatus RagField;
        private bool HasDueDateTriggersField;
        private bool UseDueDateVariedField;
        private string PreconditionTextField;
        private string FormField;
        private ActivityResources ResourcesField;
        private ThreadPoolIdentity ThreadPoolField;
        private ActivityNotification NotificationField;
        private ActivityPreconditionCollection PreconditionInputsField;
        private TriggerCollection DueDateTriggersField;
        private BusinessEventCollection BusinessEventsField;
        private VariableCollection InputVariablesField;
        private VariableCollection OutputVariablesField;
        private System.DateTime CreationDateField;
        private bool UseSameAsPreviousField;
        private bool AppendAssociatedFileField;
        private bool UseSameAsPreviousTypeField;
        private string PurposeField;
        private short TaskIdField;
        private string SettingsXmlField;
        private ActivitySettings ActivitySettingsField;
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public bool UsePreviousUser
        {
            get
            {
                return this.UsePreviousUserField;
            }
            set
            {
                if ((this.UsePreviousUserField.Equals(value) != true))
                {
                    this.UsePreviousUserField = value;
                    this.RaisePropertyChanged("UsePreviousUser");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public short SkillLevel
        {
            get
            {
                return this.SkillLevelField;
            }
            set
            {
                if ((this.SkillLevelField.Equals(value) != true))
                {
                    this.SkillLevelField = value;
                    this.RaisePropertyChanged("SkillLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public short SecurityLevel
        {
            get
            {
                return this.SecurityLevelField;
            }
            set
            {
                if ((this.SecurityLevelField.Equals(value) != true))
                {
                    this.SecurityLevelField = value;
                    this.RaisePropertyChanged("SecurityLevel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Duration TargetDuration
        {
            get
            {
                return this.TargetDurationField;
            }
            set
            {
                if ((object.ReferenceEquals(this.TargetDurationField, value) != true))
                {
                    this.TargetDurationField = value;
                    this.RaisePropertyChanged("TargetDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public short Priority
        {
            get
            {
                return this.PriorityField;
            }
            set
            {
                if ((this.PriorityField.Equals(value) != true))
                {
                    this.PriorityField = value;
                    this.RaisePropertyChanged("Priority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public bool Automatic
        {
            get
            {
                return this.AutomaticField;
            }
            set
            {
                if ((this.AutomaticField.Equals(value) != true))
                {
                    this.AutomaticField = value;
                    this.RaisePropertyChanged("Automatic");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public Duration LagDuration
        {
            get
            {
                return this.LagDurationField;
            }
            set
            {
                if ((object.ReferenceEquals(this.LagDurationField, value) != true))
                {
                    this.LagDurationField = value;
                    this.RaisePropertyChanged("LagDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public double FixedCost
        {
            get
            {
                return this.FixedCostField;
            }
            set
            {
                if ((this.FixedCostField.Equals(value) != true))
                {
                    this.FixedCostField = value;
                    this.RaisePropertyChanged("FixedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public double ExpectedCost
        {
            get
            {
                return this.ExpectedCostField;
            }
            set
            {
                if ((this.ExpectedCostField.Equals(value) != true))
                {
                    this.ExpectedCostField = value;
                    this.RaisePropertyChanged("ExpectedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public string AssociatedFile
        {
            get
            {
                return this.AssociatedFileField;
            }
            set
            {
                if ((object.ReferenceEquals(this.AssociatedFileField, value) != true))
                {
                    this.AssociatedFileField = value;
                    this.RaisePropertyChanged("AssociatedFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public string Description
        {
            get
            {
                return this.DescriptionField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true))
                {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public short RuntimeSetting
        {
            get
            {
                return this.RuntimeSettingField;
            }
            set
            {
                if ((this.RuntimeSettingField.Equals(value) != true))
                {
                    this.RuntimeSettingField = value;
                    this.RaisePropertyChanged("RuntimeSetting");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public bool NegativeDuration
        {
            get
            {
                return this.NegativeDurationField;
            }
            set
            {
                if ((this.NegativeDurationField.Equals(value) != true))
                {
                    this.NegativeDurationField = value;
                    this.RaisePropertyChanged("NegativeDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public string TargetTimeVaried
        {
            get
            {
                return this.TargetTimeVariedField;
            }
            set
            {
                if ((object.ReferenceEquals(this.TargetTimeVariedField, value) != true))
                {
                    this.TargetTimeVariedField = value;
                    this.RaisePropertyChanged("TargetTimeVaried");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public RagStatus Rag
        {
            get
            {
                return this.RagField;
            }
            set
            {
                if ((object.ReferenceEquals(this.RagField, value) != true))
                {
                    this.RagField = value;
                    this.RaisePropertyChanged("Rag");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public bool HasDueDateTriggers
        {
            get
            {
                return this.HasDueDateTriggersField;
            }
            set
            {
                if ((this.HasDueDateTriggersField.Equals(value) != true))
                {
                    this.HasDueDateTriggersField = value;
                    this.RaisePropertyChanged("HasDueDateTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public bool UseDueDateVaried
        {
            get
            {
                return this.UseDueDateVariedField;
            }
            set
            {
                if ((this.UseDueDateVariedField.Equals(value) != true))
                {
                    this.UseDueDateVariedField = value;
                    this.RaisePropertyChanged("UseDueDateVaried");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public string PreconditionText
        {
            get
            {
                return this.PreconditionTextField;
            }
            set
            {
                if ((object.ReferenceEquals(this.PreconditionTextField, value) != true))
                {
                    this.PreconditionTextField = value;
                    this.RaisePropertyChanged("PreconditionText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public string Form
        {
            get
            {
                return this.FormField;
            }
            set
            {
                if ((object.ReferenceEquals(this.FormField, value) != true))
                {
                    this.FormField = value;
                    this.RaisePropertyChanged("Form");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public ActivityResources Resources
        {
            get
            {
                return this.ResourcesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ResourcesField, value) != true))
                {
                    this.ResourcesField = value;
                    this.RaisePropertyChanged("Resources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public ThreadPoolIdentity ThreadPool
        {
            get
            {
                return this.ThreadPoolField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ThreadPoolField, value) != true))
                {
                    this.ThreadPoolField = value;
                    this.RaisePropertyChanged("ThreadPool");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public ActivityNotification Notification
        {
            get
            {
                return this.NotificationField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NotificationField, value) != true))
                {
                    this.NotificationField = value;
                    this.RaisePropertyChanged("Notification");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public ActivityPreconditionCollection PreconditionInputs
        {
            get
            {
                return this.PreconditionInputsField;
            }
            set
            {
                if ((object.ReferenceEquals(this.PreconditionInputsField, value) != true))
                {
                    this.PreconditionInputsField = value;
                    this.RaisePropertyChanged("PreconditionInputs");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public TriggerCollection DueDateTriggers
        {
            get
            {
                return this.DueDateTriggersField;
            }
            set
            {
                if ((object.ReferenceEquals(this.DueDateTriggersField, value) != true))
                {
                    this.DueDateTriggersField = value;
                    this.RaisePropertyChanged("DueDateTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public BusinessEventCollection BusinessEvents
        {
            get
            {
                return this.BusinessEventsField;
            }
            set
            {
                if ((object.ReferenceEquals(this.BusinessEventsField, value) != true))
                {
                    this.BusinessEventsField = value;
                    this.RaisePropertyChanged("BusinessEvents");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public VariableCollection InputVariables
        {
            get
            {
                return this.InputVariablesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.InputVariablesField, value) != true))
                {
                    this.InputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public VariableCollection OutputVariables
        {
            get
            {
                return this.OutputVariablesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.OutputVariablesField, value) != true))
                {
                    this.OutputVariablesField = value;
                    this.RaisePropertyChanged("OutputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public System.DateTime CreationDate
        {
            get
            {
                return this.CreationDateField;
            }
            set
            {
                if ((this.CreationDateField.Equals(value) != true))
                {
                    this.CreationDateField = value;
                    this.RaisePropertyChanged("CreationDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public bool UseSameAsPrevious
        {
            get
            {
                return this.UseSameAsPreviousField;
            }
            set
            {
                if ((this.UseSameAsPreviousField.Equals(value) != true))
                {
                    this.UseSameAsPreviousField = value;
                    this.RaisePropertyChanged("UseSameAsPrevious");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public bool AppendAssociatedFile
        {
            get
            {
                return this.AppendAssociatedFileField;
            }
            set
            {
                if ((this.AppendAssociatedFileField.Equals(value) != true))
                {
                    this.AppendAssociatedFileField = value;
                    this.RaisePropertyChanged("AppendAssociatedFile");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public bool UseSameAsPreviousType
        {
            get
            {
                return this.UseSameAsPreviousTypeField;
            }
            set
            {
                if ((this.UseSameAsPreviousTypeField.Equals(value) != true))
                {
                    this.UseSameAsPreviousTypeField = value;
                    this.RaisePropertyChanged("UseSameAsPreviousType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public string Purpose
        {
            get
            {
                return this.PurposeField;
            }
            set
            {
                if ((object.ReferenceEquals(this.PurposeField, value) != true))
                {
                    this.PurposeField = value;
                    this.RaisePropertyChanged("Purpose");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public short TaskId
        {
            get
            {
                return this.TaskIdField;
            }
            set
            {
                if ((this.TaskIdField.Equals(value) != true))
                {
                    this.TaskIdField = value;
                    this.RaisePropertyChanged("TaskId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public string SettingsXml
        {
            get
            {
                return this.SettingsXmlField;
            }
            set
            {
                if ((object.ReferenceEquals(this.SettingsXmlField, value) != true))
                {
                    this.SettingsXmlField = value;
                    this.RaisePropertyChanged("SettingsXml");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public ActivitySettings ActivitySettings
        {
            get
            {
                return this.ActivitySettingsField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ActivitySettingsField, value) != true))
                {
                    this.ActivitySettingsField = value;
                    this.RaisePropertyChanged("ActivitySettings");
                }
            }
        }
    }
}
