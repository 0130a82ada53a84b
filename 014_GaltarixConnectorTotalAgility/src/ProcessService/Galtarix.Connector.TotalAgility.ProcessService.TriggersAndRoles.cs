using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DebuggerStepThrough, DataContract(Name = "Trigger", Namespace = "http://www.galtarix.com/agility/services/sdk"), Serializable]
    public class Trigger : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private TriggerIdentity IdentityField;
        private short TriggerTypeField;
        private Duration TargetDurationField;
        private int ToleranceField;
        private ProcessIdentity ExceptionMapField;
        private DateTime MonitoringDueDateField;
        private AlertTaskDetails AlertTaskDetailsField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public TriggerIdentity Identity
        {
            get
            {
                return this.IdentityField;
            }
            set
            {
                if (!object.ReferenceEquals(this.IdentityField, value))
                {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public short TriggerType
        {
            get
            {
                return this.TriggerTypeField;
            }
            set
            {
                if (!this.TriggerTypeField.Equals(value))
                {
                    this.TriggerTypeField = value;
                    this.RaisePropertyChanged("TriggerType");
                }
            }
        }

        [DataMember(Order = 2, IsRequired = true)]
        public Duration TargetDuration
        {
            get
            {
                return this.TargetDurationField;
            }
            set
            {
                if (!object.ReferenceEquals(this.TargetDurationField, value))
                {
                    this.TargetDurationField = value;
                    this.RaisePropertyChanged("TargetDuration");
                }
            }
        }

        [DataMember(Order = 3, IsRequired = true)]
        public int Tolerance
        {
            get
            {
                return this.ToleranceField;
            }
            set
            {
                if (!this.ToleranceField.Equals(value))
                {
                    this.ToleranceField = value;
                    this.RaisePropertyChanged("Tolerance");
                }
            }
        }

        [DataMember(Order = 4, IsRequired = true)]
        public ProcessIdentity ExceptionMap
        {
            get
            {
                return this.ExceptionMapField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ExceptionMapField, value))
                {
                    this.ExceptionMapField = value;
                    this.RaisePropertyChanged("ExceptionMap");
                }
            }
        }

        [DataMember(Order = 5, IsRequired = true)]
        public DateTime MonitoringDueDate
        {
            get
            {
                return this.MonitoringDueDateField;
            }
            set
            {
                if (!this.MonitoringDueDateField.Equals(value))
                {
                    this.MonitoringDueDateField = value;
                    this.RaisePropertyChanged("MonitoringDueDate");
                }
            }
        }

        [DataMember(Order = 6, IsRequired = true)]
        public AlertTaskDetails AlertTaskDetails
        {
            get
            {
                return this.AlertTaskDetailsField;
            }
            set
            {
                if (!object.ReferenceEquals(this.AlertTaskDetailsField, value))
                {
                    this.AlertTaskDetailsField = value;
                    this.RaisePropertyChanged("AlertTaskDetails");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DataContract(Name = "TriggerIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk"), DebuggerStepThrough, Serializable]
    public class TriggerIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private short IdField;
        private string NameField;
        private string DisplayNameField;
        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public short Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if (!this.IdField.Equals(value))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [DataMember(Order = 2, IsRequired = true)]
        public string DisplayName
        {
            get
            {
                return this.DisplayNameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DisplayNameField, value))
                {
                    this.DisplayNameField = value;
                    this.RaisePropertyChanged("DisplayName");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DebuggerStepThrough, Serializable, DataContract(Name = "AlertTaskDetails", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class AlertTaskDetails : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string TaskNameVarIdField;
        private string TaskNameField;
        private string DescriptionVarIdField;
        private string DescriptionField;
        private int DueDateInSecondsField;
        private string DueDateVarIdField;
        private string MilestoneField;
        private string PriorityVarIdField;
        private short PriorityField;
        private string ResourceIdField;
        private short ResourceTypeField;
        private string ResourceVarIdField;
        private string AssociatedFileField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public string TaskNameVarId
        {
            get
            {
                return this.TaskNameVarIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.TaskNameVarIdField, value))
                {
                    this.TaskNameVarIdField = value;
                    this.RaisePropertyChanged("TaskNameVarId");
                }
            }
        }

        [DataMember(Order = 1, IsRequired = true)]
        public string TaskName
        {
            get
            {
                return this.TaskNameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.TaskNameField, value))
                {
                    this.TaskNameField = value;
                    this.RaisePropertyChanged("TaskName");
                }
            }
        }

        [DataMember(Order = 2, IsRequired = true)]
        public string DescriptionVarId
        {
            get
            {
                return this.DescriptionVarIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DescriptionVarIdField, value))
                {
                    this.DescriptionVarIdField = value;
                    this.RaisePropertyChanged("DescriptionVarId");
                }
            }
        }

        [DataMember(Order = 3, IsRequired = true)]
        public string Description
        {
            get
            {
                return this.DescriptionField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DescriptionField, value))
                {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }

        [DataMember(Order = 4, IsRequired = true)]
        public int DueDateInSeconds
        {
            get
            {
                return this.DueDateInSecondsField;
            }
            set
            {
                if (!this.DueDateInSecondsField.Equals(value))
                {
                    this.DueDateInSecondsField = value;
                    this.RaisePropertyChanged("DueDateInSeconds");
                }
            }
        }

        [DataMember(Order = 5, IsRequired = true)]
        public string DueDateVarId
        {
            get
            {
                return this.DueDateVarIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DueDateVarIdField, value))
                {
                    this.DueDateVarIdField = value;
                    this.RaisePropertyChanged("DueDateVarId");
                }
            }
        }

        [DataMember(Order = 6, IsRequired = true)]
        public string Milestone
        {
            get
            {
                return this.MilestoneField;
            }
            set
            {
                if (!object.ReferenceEquals(this.MilestoneField, value))
                {
                    this.MilestoneField = value;
                    this.RaisePropertyChanged("Milestone");
                }
            }
        }

        [DataMember(Order = 7, IsRequired = true)]
        public string PriorityVarId
        {
            get
            {
                return this.PriorityVarIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.PriorityVarIdField, value))
                {
                    this.PriorityVarIdField = value;
                    this.RaisePropertyChanged("PriorityVarId");
                }
            }
        }

        [DataMember(Order = 8, IsRequired = true)]
        public short Priority
        {
            get
            {
                return this.PriorityField;
            }
            set
            {
                if (!this.PriorityField.Equals(value))
                {
                    this.PriorityField = value;
                    this.RaisePropertyChanged("Priority");
                }
            }
        }

        [DataMember(Order = 9, IsRequired = true)]
        public string ResourceId
        {
            get
            {
                return this.ResourceIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ResourceIdField, value))
                {
                    this.ResourceIdField = value;
                    this.RaisePropertyChanged("ResourceId");
                }
            }
        }

        [DataMember(Order = 10, IsRequired = true)]
        public short ResourceType
        {
            get
            {
                return this.ResourceTypeField;
            }
            set
            {
                if (!this.ResourceTypeField.Equals(value))
                {
                    this.ResourceTypeField = value;
                    this.RaisePropertyChanged("ResourceType");
                }
            }
        }

        [DataMember(Order = 11, IsRequired = true)]
        public string ResourceVarId
        {
            get
            {
                return this.ResourceVarIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ResourceVarIdField, value))
                {
                    this.ResourceVarIdField = value;
                    this.RaisePropertyChanged("ResourceVarId");
                }
            }
        }

        [DataMember(Order = 12, IsRequired = true)]
        public string AssociatedFile
        {
            get
            {
                return this.AssociatedFileField;
            }
            set
            {
                if (!object.ReferenceEquals(this.AssociatedFileField, value))
                {
                    this.AssociatedFileField = value;
                    this.RaisePropertyChanged("AssociatedFile");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), Serializable, DebuggerStepThrough, DataContract(Name = "Role", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class Role : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private RoleIdentity IdentityField;
        private ResourceIdentity SupervisorField;
        private string EmailAddressField;
        private short MaxSkillLevelField;
        private short MinSkillLevelField;
        private short SecurityLevelField;
        private short RoleTypeField;
        private ResourceIdentityCollection AssociatedResourcesField;
        private string IdField;
        private string NameField;
        private string DynamicRoleIdField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public RoleIdentity Identity
        {
            get
            {
                return this.IdentityField;
            }
            set
            {
                if (!object.ReferenceEquals(this.IdentityField, value))
                {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public ResourceIdentity Supervisor
        {
            get
            {
                return this.SupervisorField;
            }
            set
            {
                if (!object.ReferenceEquals(this.SupervisorField, value))
                {
                    this.SupervisorField = value;
                    this.RaisePropertyChanged("Supervisor");
                }
            }
        }

        [DataMember(Order = 2, IsRequired = true)]
        public string EmailAddress
        {
            get
            {
                return this.EmailAddressField;
            }
            set
            {
                if (!object.ReferenceEquals(this.EmailAddressField, value))
                {
                    this.EmailAddressField = value;
                    this.RaisePropertyChanged("EmailAddress");
                }
            }
        }

        [DataMember(Order = 3, IsRequired = true)]
        public short MaxSkillLevel
        {
            get
            {
                return this.MaxSkillLevelField;
            }
            set
            {
                if (!this.MaxSkillLevelField.Equals(value))
                {
                    this.MaxSkillLevelField = value;
                    this.RaisePropertyChanged("MaxSkillLevel");
                }
            }
        }

        [DataMember(Order = 4, IsRequired = true)]
        public short MinSkillLevel
        {
            get
            {
                return this.MinSkillLevelField;
            }
            set
            {
                if (!this.MinSkillLevelField.Equals(value))
                {
                    this.MinSkillLevelField = value;
                    this.RaisePropertyChanged("MinSkillLevel");
                }
            }
        }

        [DataMember(Order = 5, IsRequired = true)]
        public short SecurityLevel
        {
            get
            {
                return this.SecurityLevelField;
            }
            set
            {
                if (!this.SecurityLevelField.Equals(value))
                {
                    this.SecurityLevelField = value;
                    this.RaisePropertyChanged("SecurityLevel");
                }
            }
        }

        [DataMember(Order = 6, IsRequired = true)]
        public short RoleType
        {
            get
            {
                return this.RoleTypeField;
            }
            set
            {
                if (!this.RoleTypeField.Equals(value))
                {
                    this.RoleTypeField = value;
                    this.RaisePropertyChanged("RoleType");
                }
            }
        }

        [DataMember(Order = 7, IsRequired = true)]
        public ResourceIdentityCollection AssociatedResources
        {
            get
            {
                return this.AssociatedResourcesField;
            }
            set
            {
                if (!object.ReferenceEquals(this.AssociatedResourcesField, value))
                {
                    this.AssociatedResourcesField = value;
                    this.RaisePropertyChanged("AssociatedResources");
                }
            }
        }

        [DataMember(Order = 8, IsRequired = true)]
        public string Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.IdField, value))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(Order = 9, IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [DataMember(Order = 10, IsRequired = true)]
        public string DynamicRoleId
        {
            get
            {
                return this.DynamicRoleIdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DynamicRoleIdField, value))
                {
                    this.DynamicRoleIdField = value;
                    this.RaisePropertyChanged("DynamicRoleId");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DebuggerStepThrough, Serializable, DataContract(Name = "RoleIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class RoleIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string IdField;
        private string NameField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public string Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if (!object.ReferenceEquals(this.IdField, value))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), DebuggerStepThrough, Serializable, DataContract(Name = "ProcessEvent", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class ProcessEvent : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string NameField;
        private string DescriptionField;
        private short ScopeField;
        private ProcessIdentity ProcessField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataField;
            }
            set
            {
                this.extensionDataField = value;
            }
        }

        [DataMember(IsRequired = true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if (!object.ReferenceEquals(this.NameField, value))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }

        [DataMember(Order = 1, IsRequired = true)]
        public string Description
        {
            get
            {
                return this.DescriptionField;
            }
            set
            {
                if (!object.ReferenceEquals(this.DescriptionField, value))
                {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }

        [DataMember(Order = 2, IsRequired = true)]
        public short Scope
        {
            get
            {
                return this.ScopeField;
            }
            set
            {
                if (!this.ScopeField.Equals(value))
                {
                    this.ScopeField = value;
                    this.RaisePropertyChanged("Scope");
                }
            }
        }

        [DataMember(Order = 3, IsRequired = true)]
        public ProcessIdentity Process
        {
            get
            {
                return this.ProcessField;
            }
            set
            {
                if (!object.ReferenceEquals(this.ProcessField, value))
                {
                    this.ProcessField = value;
                    this.RaisePropertyChanged("Process");
                }
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if (propertyChanged != null)
            {
                propertyChanged((object)this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), CollectionDataContract(Name = "VirtualFolderFieldCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "VirtualFolderField"), Serializable, DebuggerStepThrough]
    public class VirtualFolderFieldCollection : List<VirtualFolderField>
    {
    }

}
