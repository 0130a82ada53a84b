using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using VariableIdentity2 = Galtarix.Connector.TotalAgility.JobService.VariableIdentity2;
    public class MilestoneManager
    {

    }

    [Serializable]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "Milestone", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [DebuggerStepThrough]
    public class Milestone : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private MilestoneIdentity IdentityField;
        private Duration TargetDurationField;
        private VariableIdentity2 TargetDurationVariableField;
        private bool RelativeField;
        private MilestoneSummary RelativeToMilestoneField;
        private Duration RelativeDurationField;
        private StateSummary StateField;
        private TriggerCollection TriggersField;
        private string DisplayNameField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public MilestoneIdentity Identity
        {
            get { return IdentityField; }
            set
            {
                if (!ReferenceEquals(IdentityField, value))
                {
                    IdentityField = value;
                    RaisePropertyChanged("Identity");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public Duration TargetDuration
        {
            get { return TargetDurationField; }
            set
            {
                if (!ReferenceEquals(TargetDurationField, value))
                {
                    TargetDurationField = value;
                    RaisePropertyChanged("TargetDuration");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public VariableIdentity2 TargetDurationVariable
        {
            get { return TargetDurationVariableField; }
            set
            {
                if (!ReferenceEquals(TargetDurationVariableField, value))
                {
                    TargetDurationVariableField = value;
                    RaisePropertyChanged("TargetDurationVariable");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 3)]
        public bool Relative
        {
            get { return RelativeField; }
            set
            {
                if (!RelativeField.Equals(value))
                {
                    RelativeField = value;
                    RaisePropertyChanged("Relative");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public MilestoneSummary RelativeToMilestone
        {
            get { return RelativeToMilestoneField; }
            set
            {
                if (!ReferenceEquals(RelativeToMilestoneField, value))
                {
                    RelativeToMilestoneField = value;
                    RaisePropertyChanged("RelativeToMilestone");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 5)]
        public Duration RelativeDuration
        {
            get { return RelativeDurationField; }
            set
            {
                if (!ReferenceEquals(RelativeDurationField, value))
                {
                    RelativeDurationField = value;
                    RaisePropertyChanged("RelativeDuration");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 6)]
        public StateSummary State
        {
            get { return StateField; }
            set
            {
                if (!ReferenceEquals(StateField, value))
                {
                    StateField = value;
                    RaisePropertyChanged("State");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 7)]
        public TriggerCollection Triggers
        {
            get { return TriggersField; }
            set
            {
                if (!ReferenceEquals(TriggersField, value))
                {
                    TriggersField = value;
                    RaisePropertyChanged("Triggers");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 8)]
        public string DisplayName
        {
            get { return DisplayNameField; }
            set
            {
                if (!ReferenceEquals(DisplayNameField, value))
                {
                    DisplayNameField = value;
                    RaisePropertyChanged("DisplayName");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }

    [Serializable]
    [DebuggerStepThrough]
    [DataContract(Name = "StateSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class StateSummary : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private StateIdentity IdentityField;
        private string DisplayNameField;
        private short ScopeField;
        private bool IsDefaultField;
        private short OriginField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public StateIdentity Identity
        {
            get { return IdentityField; }
            set
            {
                if (!ReferenceEquals(IdentityField, value))
                {
                    IdentityField = value;
                    RaisePropertyChanged("Identity");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 1)]
        public string DisplayName
        {
            get { return DisplayNameField; }
            set
            {
                if (!ReferenceEquals(DisplayNameField, value))
                {
                    DisplayNameField = value;
                    RaisePropertyChanged("DisplayName");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 2)]
        public short Scope
        {
            get { return ScopeField; }
            set
            {
                if (!ScopeField.Equals(value))
                {
                    ScopeField = value;
                    RaisePropertyChanged("Scope");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 3)]
        public bool IsDefault
        {
            get { return IsDefaultField; }
            set
            {
                if (!IsDefaultField.Equals(value))
                {
                    IsDefaultField = value;
                    RaisePropertyChanged("IsDefault");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public short Origin
        {
            get { return OriginField; }
            set
            {
                if (!OriginField.Equals(value))
                {
                    OriginField = value;
                    RaisePropertyChanged("Origin");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
