using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.ServiceModel;

namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    public class EventManager
    {
    }

    [Serializable]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThrough]
    [DataContract(Name = "EventDefinition", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public class EventDefinition : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private EventDefinitionIdentity IdentityField;
        private string DescriptionField;
        private string CategoryIdField;
        private bool IsUsedByTargetField;
        private EventDefinitionDataCollection DataField;
        private EventProcessNodeMappingCollection NodeMappingsField;
        private DateTime LastModifiedDateField;
        private ResourceIdentity LastModifiedByField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public EventDefinitionIdentity Identity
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
        public string Description
        {
            get { return DescriptionField; }
            set
            {
                if (!ReferenceEquals(DescriptionField, value))
                {
                    DescriptionField = value;
                    RaisePropertyChanged("Description");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 2)]
        public string CategoryId
        {
            get { return CategoryIdField; }
            set
            {
                if (!ReferenceEquals(CategoryIdField, value))
                {
                    CategoryIdField = value;
                    RaisePropertyChanged("CategoryId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 3)]
        public bool IsUsedByTarget
        {
            get { return IsUsedByTargetField; }
            set
            {
                if (!IsUsedByTargetField.Equals(value))
                {
                    IsUsedByTargetField = value;
                    RaisePropertyChanged("IsUsedByTarget");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public EventDefinitionDataCollection Data
        {
            get { return DataField; }
            set
            {
                if (!ReferenceEquals(DataField, value))
                {
                    DataField = value;
                    RaisePropertyChanged("Data");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 5)]
        public EventProcessNodeMappingCollection NodeMappings
        {
            get { return NodeMappingsField; }
            set
            {
                if (!ReferenceEquals(NodeMappingsField, value))
                {
                    NodeMappingsField = value;
                    RaisePropertyChanged("NodeMappings");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 6)]
        public DateTime LastModifiedDate
        {
            get { return LastModifiedDateField; }
            set
            {
                if (!LastModifiedDateField.Equals(value))
                {
                    LastModifiedDateField = value;
                    RaisePropertyChanged("LastModifiedDate");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 7)]
        public ResourceIdentity LastModifiedBy
        {
            get { return LastModifiedByField; }
            set
            {
                if (!ReferenceEquals(LastModifiedByField, value))
                {
                    LastModifiedByField = value;
                    RaisePropertyChanged("LastModifiedBy");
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
    [DataContract(Name = "EventDefinitionIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThrough]
    public class EventDefinitionIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string IdField;
        private string NameField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public string Id
        {
            get { return IdField; }
            set
            {
                if (!ReferenceEquals(IdField, value))
                {
                    IdField = value;
                    RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public string Name
        {
            get { return NameField; }
            set
            {
                if (!ReferenceEquals(NameField, value))
                {
                    NameField = value;
                    RaisePropertyChanged("Name");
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
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DebuggerStepThrough]
    [CollectionDataContract(Name = "EventDefinitionDataCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "EventDefinitionData")]
    public class EventDefinitionDataCollection : List<EventDefinitionData>
    {
    }

    [Serializable]
    [CollectionDataContract(Name = "EventProcessNodeMappingCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "EventProcessNodeMapping")]
    [DebuggerStepThrough]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class EventProcessNodeMappingCollection : List<EventProcessNodeMapping>
    {
    }

    [Serializable]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "EventProcessNodeMapping", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [DebuggerStepThrough]
    public class EventProcessNodeMapping : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string IdField;
        private string ProcessIdField;
        private short NodeIdField;
        private string ProcessNameField;
        private string ActivityNameField;
        private double VersionField;
        private string StateEventIdField;
        private string StateEventIdVarField;
        private EventProcessDataMappingCollection DataMappingsField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public string Id
        {
            get { return IdField; }
            set
            {
                if (!ReferenceEquals(IdField, value))
                {
                    IdField = value;
                    RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public string ProcessId
        {
            get { return ProcessIdField; }
            set
            {
                if (!ReferenceEquals(ProcessIdField, value))
                {
                    ProcessIdField = value;
                    RaisePropertyChanged("ProcessId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 2)]
        public short NodeId
        {
            get { return NodeIdField; }
            set
            {
                if (!NodeIdField.Equals(value))
                {
                    NodeIdField = value;
                    RaisePropertyChanged("NodeId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 3)]
        public string ProcessName
        {
            get { return ProcessNameField; }
            set
            {
                if (!ReferenceEquals(ProcessNameField, value))
                {
                    ProcessNameField = value;
                    RaisePropertyChanged("ProcessName");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public string ActivityName
        {
            get { return ActivityNameField; }
            set
            {
                if (!ReferenceEquals(ActivityNameField, value))
                {
                    ActivityNameField = value;
                    RaisePropertyChanged("ActivityName");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 5)]
        public double Version
        {
            get { return VersionField; }
            set
            {
                if (!VersionField.Equals(value))
                {
                    VersionField = value;
                    RaisePropertyChanged("Version");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 6)]
        public string StateEventId
        {
            get { return StateEventIdField; }
            set
            {
                if (!ReferenceEquals(StateEventIdField, value))
                {
                    StateEventIdField = value;
                    RaisePropertyChanged("StateEventId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 7)]
        public string StateEventIdVar
        {
            get { return StateEventIdVarField; }
            set
            {
                if (!ReferenceEquals(StateEventIdVarField, value))
                {
                    StateEventIdVarField = value;
                    RaisePropertyChanged("StateEventIdVar");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 8)]
        public EventProcessDataMappingCollection DataMappings
        {
            get { return DataMappingsField; }
            set
            {
                if (!ReferenceEquals(DataMappingsField, value))
                {
                    DataMappingsField = value;
                    RaisePropertyChanged("DataMappings");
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
    [CollectionDataContract(Name = "EventProcessDataMappingCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "EventProcessDataMapping")]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    public class EventProcessDataMappingCollection : List<EventProcessDataMapping>
    {
    }

    [Serializable]
    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "EventProcessDataMapping", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    [DebuggerStepThrough]
    public class EventProcessDataMapping : IExtensibleDataObject, INotifyPropertyChanged
    {
        [NonSerialized]
        private ExtensionDataObject extensionDataField;
        private string IdField;
        private string ProcessIdField;
        private string EventDataIdField;
        private string FormFieldIdField;
        private string VariableIdField;

        [Browsable(false)]
        public ExtensionDataObject ExtensionData
        {
            get { return extensionDataField; }
            set { extensionDataField = value; }
        }

        [DataMember(IsRequired = true)]
        public string Id
        {
            get { return IdField; }
            set
            {
                if (!ReferenceEquals(IdField, value))
                {
                    IdField = value;
                    RaisePropertyChanged("Id");
                }
            }
        }

        [DataMember(IsRequired = true)]
        public string ProcessId
        {
            get { return ProcessIdField; }
            set
            {
                if (!ReferenceEquals(ProcessIdField, value))
                {
                    ProcessIdField = value;
                    RaisePropertyChanged("ProcessId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 2)]
        public string EventDataId
        {
            get { return EventDataIdField; }
            set
            {
                if (!ReferenceEquals(EventDataIdField, value))
                {
                    EventDataIdField = value;
                    RaisePropertyChanged("EventDataId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 3)]
        public string FormFieldId
        {
            get { return FormFieldIdField; }
            set
            {
                if (!ReferenceEquals(FormFieldIdField, value))
                {
                    FormFieldIdField = value;
                    RaisePropertyChanged("FormFieldId");
                }
            }
        }

        [DataMember(IsRequired = true, Order = 4)]
        public string VariableId
        {
            get { return VariableIdField; }
            set
            {
                if (!ReferenceEquals(VariableIdField, value))
                {
                    VariableIdField = value;
                    RaisePropertyChanged("VariableId");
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
