using System.Runtime.Serialization;
using System;
namespace Galtarix.Connector.TotalAgility.JobService
{
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleIdentity = Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity;
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Variable", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ChecklistVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(object[][]))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.StateHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ActivityType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.UserService.BaseEnum))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ServerIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessViewerData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.UserService.ResourceIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.TimePeriod))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.CaseIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableCellCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableCell))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentity2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableRowCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ComplexVariableRow))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.EntityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.CategoryIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.Grouping))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.GroupingIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.Duration))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.MilestoneSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.MilestoneIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.WorkQueueDefinitionIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.XmlExpression))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobMilestoneCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobMilestone))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobEventCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobEvent))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRole))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.RoleIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ResourceIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNoteCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNote))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeSlaStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NodeType))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobHistoryStatus))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.InputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.InputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsInitialization))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeDocumentCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeDocument))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeFieldCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeFieldData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RuntimeTableField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PageImageDataCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PageImageData))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistoryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.ProcessService.StateIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NoteInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SkinEvaluationOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OnHoldOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessActivityIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ProcessActivityIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobCountFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobCountCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SubJobIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.FieldFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.ScoreFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobList))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.MetaDataField))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter3))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValue2Collection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpdatedVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistoryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobFilter4))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.NodeIdentity))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobNoteFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.RoleCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.Role))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.PurgeJobsOptions))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OutputVariableCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.OutputVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SubJobProperties))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.VariableValueCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProgressOutput))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityInfoCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobActivityInfo))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobVariableHistory))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpdatedVariable))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobInitialization2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.SyncJob))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobRole2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.UpgradeJobFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobProperties2))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobSummaryFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobsSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobsSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionFilter))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionSummaryCollection))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobExceptionSummary))]
    [System.Runtime.Serialization.KnownTypeAttribute(typeof(Galtarix.Connector.TotalAgility.JobService.JobWithDocumentsProgressOutput))]
    public class Variable : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private short VariableTypeField;
        
        private object ValueField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableIdentity2 IdentityField;
        
        private bool DynamicField;
        
        private Galtarix.Connector.TotalAgility.JobService.EntityIdentity EntityField;
        
        private Galtarix.Connector.TotalAgility.JobService.CategoryIdentity CategoryField;
        
        private Galtarix.Connector.TotalAgility.JobService.Grouping GroupingField;
        
        private Galtarix.Connector.TotalAgility.JobService.ProcessSummary ProcessSummaryField;
        
        private System.ComponentModel.PropertyChangedEventHandler propertyChangedHandler;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public short VariableType
        {
            get
            {
                return this.VariableTypeField;
            }
            set
            {
                if ((this.VariableTypeField.Equals(value) != true))
                {
                    this.VariableTypeField = value;
                    this.RaisePropertyChanged("VariableType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public object Value
        {
            get
            {
                return this.ValueField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ValueField, value) != true))
                {
                    this.ValueField = value;
                    this.RaisePropertyChanged("Value");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public Galtarix.Connector.TotalAgility.JobService.VariableIdentity2 Identity
        {
            get
            {
                return this.IdentityField;
            }
            set
            {
                if ((object.ReferenceEquals(this.IdentityField, value) != true))
                {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public bool Dynamic
        {
            get
            {
                return this.DynamicField;
            }
            set
            {
                if ((this.DynamicField.Equals(value) != true))
                {
                    this.DynamicField = value;
                    this.RaisePropertyChanged("Dynamic");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Galtarix.Connector.TotalAgility.JobService.EntityIdentity Entity
        {
            get
            {
                return this.EntityField;
            }
            set
            {
                if ((object.ReferenceEquals(this.EntityField, value) != true))
                {
                    this.EntityField = value;
                    this.RaisePropertyChanged("Entity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public Galtarix.Connector.TotalAgility.JobService.CategoryIdentity Category
        {
            get
            {
                return this.CategoryField;
            }
            set
            {
                if ((object.ReferenceEquals(this.CategoryField, value) != true))
                {
                    this.CategoryField = value;
                    this.RaisePropertyChanged("Category");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public Galtarix.Connector.TotalAgility.JobService.Grouping Grouping
        {
            get
            {
                return this.GroupingField;
            }
            set
            {
                if ((object.ReferenceEquals(this.GroupingField, value) != true))
                {
                    this.GroupingField = value;
                    this.RaisePropertyChanged("Grouping");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public Galtarix.Connector.TotalAgility.JobService.ProcessSummary ProcessSummary
        {
            get
            {
                return this.ProcessSummaryField;
            }
            set
            {
                if ((object.ReferenceEquals(this.ProcessSummaryField, value) != true))
                {
                    this.ProcessSummaryField = value;
                    this.RaisePropertyChanged("ProcessSummary");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler handler = this.propertyChangedHandler;
            if ((handler != null))
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ChecklistVariable", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class ChecklistVariable : Galtarix.Connector.TotalAgility.JobService.Variable
    {
    }

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="EntityIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class EntityIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
        private System.ComponentModel.PropertyChangedEventHandler propertyChangedHandler;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if ((object.ReferenceEquals(this.IdField, value) != true))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler handler = this.propertyChangedHandler;
            if ((handler != null))
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CategoryIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class CategoryIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
        private System.ComponentModel.PropertyChangedEventHandler propertyChangedHandler;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if ((object.ReferenceEquals(this.IdField, value) != true))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler handler = this.propertyChangedHandler;
            if ((handler != null))
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="Grouping", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class Grouping : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.GroupingIdentity IdentityField;
        
        private string DescriptionField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableCollection VariablesField;
        
        private Galtarix.Connector.TotalAgility.JobService.CategoryIdentity CategoryField;
        
        private System.ComponentModel.PropertyChangedEventHandler propertyChangedHandler;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.JobService.GroupingIdentity Identity
        {
            get
            {
                return this.IdentityField;
            }
            set
            {
                if ((object.ReferenceEquals(this.IdentityField, value) != true))
                {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public Galtarix.Connector.TotalAgility.JobService.VariableCollection Variables
        {
            get
            {
                return this.VariablesField;
            }
            set
            {
                if ((object.ReferenceEquals(this.VariablesField, value) != true))
                {
                    this.VariablesField = value;
                    this.RaisePropertyChanged("Variables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Galtarix.Connector.TotalAgility.JobService.CategoryIdentity Category
        {
            get
            {
                return this.CategoryField;
            }
            set
            {
                if ((object.ReferenceEquals(this.CategoryField, value) != true))
                {
                    this.CategoryField = value;
                    this.RaisePropertyChanged("Category");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler handler = this.propertyChangedHandler;
            if ((handler != null))
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="GroupingIdentity", Namespace="http://www.galtarix.com/agility/services/sdk")]
    [System.SerializableAttribute()]
    public class GroupingIdentity : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private string IdField;
        
        private string NameField;
        
        private System.ComponentModel.PropertyChangedEventHandler propertyChangedHandler;
        
        [System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData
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
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Id
        {
            get
            {
                return this.IdField;
            }
            set
            {
                if ((object.ReferenceEquals(this.IdField, value) != true))
                {
                    this.IdField = value;
                    this.RaisePropertyChanged("Id");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public string Name
        {
            get
            {
                return this.NameField;
            }
            set
            {
                if ((object.ReferenceEquals(this.NameField, value) != true))
                {
                    this.NameField = value;
                    this.RaisePropertyChanged("Name");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Combine(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
            remove
            {
                System.ComponentModel.PropertyChangedEventHandler expected;
                System.ComponentModel.PropertyChangedEventHandler current = this.propertyChangedHandler;
                do
                {
                    expected = current;
                    System.ComponentModel.PropertyChangedEventHandler updated = ((System.ComponentModel.PropertyChangedEventHandler)(System.Delegate.Remove(expected, value)));
                    current = System.Threading.Interlocked.CompareExchange(ref this.propertyChangedHandler, updated, expected);
                }
                while ((current != expected));
            }
        }
        
        protected void RaisePropertyChanged(string propertyName)
        {
            System.ComponentModel.PropertyChangedEventHandler handler = this.propertyChangedHandler;
            if ((handler != null))
            {
                handler(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.CollectionDataContractAttribute(Name="VariableCollection", Namespace="http://www.galtarix.com/agility/services/sdk", ItemName="Variable")]
    [System.SerializableAttribute()]
    public class VariableCollection : System.Collections.Generic.List<Galtarix.Connector.TotalAgility.JobService.Variable> {
    }
}
