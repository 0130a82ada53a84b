namespace Galtarix.Connector.TotalAgility.ProcessService {
    using CaseIdentity = Galtarix.Connector.TotalAgility.JobService.CaseIdentity;
    using CategoryIdentity = Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity;
    using ClassificationGroupIdentity = Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity;
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;
    using ResourceIdentity = Galtarix.Connector.TotalAgility.UserService.ResourceIdentity;
    using RoleCollection = Galtarix.Connector.TotalAgility.JobService.RoleCollection;
    using VariableCollection = Galtarix.Connector.TotalAgility.JobService.VariableCollection;
    using VariableIdentityCollection = Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection;
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProcessData", Namespace="http://www.galtarix.com/agility/services/sdk")]
    public class ProcessData : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged {
        
        [System.NonSerializedAttribute()]
        private System.Runtime.Serialization.ExtensionDataObject extensionDataField;
        
        private Galtarix.Connector.TotalAgility.JobService.ProcessIdentity IdentityField;
        
        private string DescriptionField;
        
        private System.DateTime CreationDateField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity AuthorField;
        
        private Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity CategoryField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LastModifiedByField;
        
        private System.DateTime LastModifiedOnField;
        
        private string ServerIdField;
        
        private System.DateTime OriginalLastModifiedOnField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ThreadPoolIdentity ThreadPoolField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Duration ExpectedDurationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.RagStatus RagField;
        
        private int ColorField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ResourceAccessCollection ResourceAccessTokensField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection DefaultUsableResourcesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ProcessExceptionCollection ExceptionsField;
        
        private double ExpectedCostField;
        
        private short PriorityField;
        
        private short AllocationAlgorithmField;
        
        private string HelpTextField;
        
        private string DesignTimeSettingsXmlField;
        
        private bool SynchronousField;
        
        private bool TransactionalField;
        
        private bool RecordHistoryField;
        
        private bool TrackVariableChangesField;
        
        private short StatusField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.WorkQueueDefinitionIdentity WorkQueueDefinitionField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection InputVariablesField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection OutputVariablesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ActivityNotification ActivityNotificationField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.StateCollection StatesField;
        
        private int ArrowTypeField;
        
        private int ArrowWeightField;
        
        private short LayoutDirectionField;
        
        private short LayoutField;
        
        private double ZoomFactorField;
        
        private bool ViewActivityCostField;
        
        private bool ViewActivityDurationField;
        
        private bool ViewActivityResourcesField;
        
        private bool ViewPoolsField;
        
        private bool CompatibleWithAllCaseVersionsField;
        
        private bool ViewGroupsField;
        
        private double CurrentVersionField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.Budget BudgetField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.MilestoneCollection MilestonesField;
        
        private Galtarix.Connector.TotalAgility.JobService.ProcessIdentity OnReleaseProcessField;
        
        private bool IgnoreDuplicateNameCheckField;
        
        private Galtarix.Connector.TotalAgility.JobService.RoleCollection RolesField;
        
        private bool HasFloatingRolesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.GroupingCollection GroupingsField;
        
        private bool UseVariablePrefixField;
        
        private bool HasMilestoneTriggersField;
        
        private bool HasBudgetTriggersField;
        
        private bool HasDurationTriggersField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ProcessEventCollection EventsField;
        
        private VirtualFolder VirtualFolderField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection TriggersField;
        
        private Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LockedByField;
        
        private bool OverwriteField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.ProcessNoteCollection NotesField;
        
        private bool IsHighestVersionField;
        
        private bool IsBeingImportedFromExtendedProcessDefinitionLanguageField;
        
        private System.Nullable<System.DateTime> ValidFromField;
        
        private System.Nullable<System.DateTime> ValidToField;
        
        private bool SupportsSkinningField;
        
        private bool UpdateProcessIntelligenceField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableCollection SkinVariablesField;
        
        private CaseIdentity AssociatedCaseField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.CaseCompletion CaseCompletionField;
        
        private Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection InitializationVariablesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.AnnotationCollection AnnotationsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.AttachmentCollection AttachmentsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.GroupArtifactCollection GroupArtifactsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.CollaborationNodeCollection CollaborationNodesField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.PoolCollection PoolsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.MessageFlowCollection MessageFlowsField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.PredictiveModelEntity PredictiveModelField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.BusinessProcessSettings SettingsField;
        
        private Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity ClassificationGroupField;
        
        private bool CaptureEnabledField;
        
        private Galtarix.Connector.TotalAgility.ProcessService.DotNetReferenceIdentityCollection AssociatedDotNetReferencesField;
        
        [global::System.ComponentModel.BrowsableAttribute(false)]
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData {
            get {
                return this.extensionDataField;
            }
            set {
                this.extensionDataField = value;
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true)]
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity Identity {
            get {
                return this.IdentityField;
            }
            set {
                if ((object.ReferenceEquals(this.IdentityField, value) != true)) {
                    this.IdentityField = value;
                    this.RaisePropertyChanged("Identity");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=1)]
        public string Description {
            get {
                return this.DescriptionField;
            }
            set {
                if ((object.ReferenceEquals(this.DescriptionField, value) != true)) {
                    this.DescriptionField = value;
                    this.RaisePropertyChanged("Description");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=2)]
        public System.DateTime CreationDate {
            get {
                return this.CreationDateField;
            }
            set {
                if ((this.CreationDateField.Equals(value) != true)) {
                    this.CreationDateField = value;
                    this.RaisePropertyChanged("CreationDate");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=3)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity Author {
            get {
                return this.AuthorField;
            }
            set {
                if ((object.ReferenceEquals(this.AuthorField, value) != true)) {
                    this.AuthorField = value;
                    this.RaisePropertyChanged("Author");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=4)]
        public Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity Category {
            get {
                return this.CategoryField;
            }
            set {
                if ((object.ReferenceEquals(this.CategoryField, value) != true)) {
                    this.CategoryField = value;
                    this.RaisePropertyChanged("Category");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=5)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LastModifiedBy {
            get {
                return this.LastModifiedByField;
            }
            set {
                if ((object.ReferenceEquals(this.LastModifiedByField, value) != true)) {
                    this.LastModifiedByField = value;
                    this.RaisePropertyChanged("LastModifiedBy");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=6)]
        public System.DateTime LastModifiedOn {
            get {
                return this.LastModifiedOnField;
            }
            set {
                if ((this.LastModifiedOnField.Equals(value) != true)) {
                    this.LastModifiedOnField = value;
                    this.RaisePropertyChanged("LastModifiedOn");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=7)]
        public string ServerId {
            get {
                return this.ServerIdField;
            }
            set {
                if ((object.ReferenceEquals(this.ServerIdField, value) != true)) {
                    this.ServerIdField = value;
                    this.RaisePropertyChanged("ServerId");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=8)]
        public System.DateTime OriginalLastModifiedOn {
            get {
                return this.OriginalLastModifiedOnField;
            }
            set {
                if ((this.OriginalLastModifiedOnField.Equals(value) != true)) {
                    this.OriginalLastModifiedOnField = value;
                    this.RaisePropertyChanged("OriginalLastModifiedOn");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=9)]
        public Galtarix.Connector.TotalAgility.ProcessService.ThreadPoolIdentity ThreadPool {
            get {
                return this.ThreadPoolField;
            }
            set {
                if ((object.ReferenceEquals(this.ThreadPoolField, value) != true)) {
                    this.ThreadPoolField = value;
                    this.RaisePropertyChanged("ThreadPool");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=10)]
        public Galtarix.Connector.TotalAgility.ProcessService.Duration ExpectedDuration {
            get {
                return this.ExpectedDurationField;
            }
            set {
                if ((object.ReferenceEquals(this.ExpectedDurationField, value) != true)) {
                    this.ExpectedDurationField = value;
                    this.RaisePropertyChanged("ExpectedDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=11)]
        public Galtarix.Connector.TotalAgility.ProcessService.RagStatus Rag {
            get {
                return this.RagField;
            }
            set {
                if ((object.ReferenceEquals(this.RagField, value) != true)) {
                    this.RagField = value;
                    this.RaisePropertyChanged("Rag");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=12)]
        public int Color {
            get {
                return this.ColorField;
            }
            set {
                if ((this.ColorField.Equals(value) != true)) {
                    this.ColorField = value;
                    this.RaisePropertyChanged("Color");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=13)]
        public Galtarix.Connector.TotalAgility.ProcessService.ResourceAccessCollection ResourceAccessTokens {
            get {
                return this.ResourceAccessTokensField;
            }
            set {
                if ((object.ReferenceEquals(this.ResourceAccessTokensField, value) != true)) {
                    this.ResourceAccessTokensField = value;
                    this.RaisePropertyChanged("ResourceAccessTokens");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=14)]
        public Galtarix.Connector.TotalAgility.ProcessService.ResourceIdentityCollection DefaultUsableResources {
            get {
                return this.DefaultUsableResourcesField;
            }
            set {
                if ((object.ReferenceEquals(this.DefaultUsableResourcesField, value) != true)) {
                    this.DefaultUsableResourcesField = value;
                    this.RaisePropertyChanged("DefaultUsableResources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=15)]
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessExceptionCollection Exceptions {
            get {
                return this.ExceptionsField;
            }
            set {
                if ((object.ReferenceEquals(this.ExceptionsField, value) != true)) {
                    this.ExceptionsField = value;
                    this.RaisePropertyChanged("Exceptions");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=16)]
        public double ExpectedCost {
            get {
                return this.ExpectedCostField;
            }
            set {
                if ((this.ExpectedCostField.Equals(value) != true)) {
                    this.ExpectedCostField = value;
                    this.RaisePropertyChanged("ExpectedCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=17)]
        public short Priority {
            get {
                return this.PriorityField;
            }
            set {
                if ((this.PriorityField.Equals(value) != true)) {
                    this.PriorityField = value;
                    this.RaisePropertyChanged("Priority");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=18)]
        public short AllocationAlgorithm {
            get {
                return this.AllocationAlgorithmField;
            }
            set {
                if ((this.AllocationAlgorithmField.Equals(value) != true)) {
                    this.AllocationAlgorithmField = value;
                    this.RaisePropertyChanged("AllocationAlgorithm");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=19)]
        public string HelpText {
            get {
                return this.HelpTextField;
            }
            set {
                if ((object.ReferenceEquals(this.HelpTextField, value) != true)) {
                    this.HelpTextField = value;
                    this.RaisePropertyChanged("HelpText");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=20)]
        public string DesignTimeSettingsXml {
            get {
                return this.DesignTimeSettingsXmlField;
            }
            set {
                if ((object.ReferenceEquals(this.DesignTimeSettingsXmlField, value) != true)) {
                    this.DesignTimeSettingsXmlField = value;
                    this.RaisePropertyChanged("DesignTimeSettingsXml");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=21)]
        public bool Synchronous {
            get {
                return this.SynchronousField;
            }
            set {
                if ((this.SynchronousField.Equals(value) != true)) {
                    this.SynchronousField = value;
                    this.RaisePropertyChanged("Synchronous");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=22)]
        public bool Transactional {
            get {
                return this.TransactionalField;
            }
            set {
                if ((this.TransactionalField.Equals(value) != true)) {
                    this.TransactionalField = value;
                    this.RaisePropertyChanged("Transactional");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=23)]
        public bool RecordHistory {
            get {
                return this.RecordHistoryField;
            }
            set {
                if ((this.RecordHistoryField.Equals(value) != true)) {
                    this.RecordHistoryField = value;
                    this.RaisePropertyChanged("RecordHistory");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=24)]
        public bool TrackVariableChanges {
            get {
                return this.TrackVariableChangesField;
            }
            set {
                if ((this.TrackVariableChangesField.Equals(value) != true)) {
                    this.TrackVariableChangesField = value;
                    this.RaisePropertyChanged("TrackVariableChanges");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=25)]
        public short Status {
            get {
                return this.StatusField;
            }
            set {
                if ((this.StatusField.Equals(value) != true)) {
                    this.StatusField = value;
                    this.RaisePropertyChanged("Status");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=26)]
        public Galtarix.Connector.TotalAgility.ProcessService.WorkQueueDefinitionIdentity WorkQueueDefinition {
            get {
                return this.WorkQueueDefinitionField;
            }
            set {
                if ((object.ReferenceEquals(this.WorkQueueDefinitionField, value) != true)) {
                    this.WorkQueueDefinitionField = value;
                    this.RaisePropertyChanged("WorkQueueDefinition");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=27)]
        public Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection InputVariables {
            get {
                return this.InputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InputVariablesField, value) != true)) {
                    this.InputVariablesField = value;
                    this.RaisePropertyChanged("InputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=28)]
        public Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection OutputVariables {
            get {
                return this.OutputVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.OutputVariablesField, value) != true)) {
                    this.OutputVariablesField = value;
                    this.RaisePropertyChanged("OutputVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=29)]
        public Galtarix.Connector.TotalAgility.ProcessService.ActivityNotification ActivityNotification {
            get {
                return this.ActivityNotificationField;
            }
            set {
                if ((object.ReferenceEquals(this.ActivityNotificationField, value) != true)) {
                    this.ActivityNotificationField = value;
                    this.RaisePropertyChanged("ActivityNotification");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=30)]
        public Galtarix.Connector.TotalAgility.ProcessService.StateCollection States {
            get {
                return this.StatesField;
            }
            set {
                if ((object.ReferenceEquals(this.StatesField, value) != true)) {
                    this.StatesField = value;
                    this.RaisePropertyChanged("States");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=31)]
        public int ArrowType {
            get {
                return this.ArrowTypeField;
            }
            set {
                if ((this.ArrowTypeField.Equals(value) != true)) {
                    this.ArrowTypeField = value;
                    this.RaisePropertyChanged("ArrowType");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=32)]
        public int ArrowWeight {
            get {
                return this.ArrowWeightField;
            }
            set {
                if ((this.ArrowWeightField.Equals(value) != true)) {
                    this.ArrowWeightField = value;
                    this.RaisePropertyChanged("ArrowWeight");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=33)]
        public short LayoutDirection {
            get {
                return this.LayoutDirectionField;
            }
            set {
                if ((this.LayoutDirectionField.Equals(value) != true)) {
                    this.LayoutDirectionField = value;
                    this.RaisePropertyChanged("LayoutDirection");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=34)]
        public short Layout {
            get {
                return this.LayoutField;
            }
            set {
                if ((this.LayoutField.Equals(value) != true)) {
                    this.LayoutField = value;
                    this.RaisePropertyChanged("Layout");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=35)]
        public double ZoomFactor {
            get {
                return this.ZoomFactorField;
            }
            set {
                if ((this.ZoomFactorField.Equals(value) != true)) {
                    this.ZoomFactorField = value;
                    this.RaisePropertyChanged("ZoomFactor");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=36)]
        public bool ViewActivityCost {
            get {
                return this.ViewActivityCostField;
            }
            set {
                if ((this.ViewActivityCostField.Equals(value) != true)) {
                    this.ViewActivityCostField = value;
                    this.RaisePropertyChanged("ViewActivityCost");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=37)]
        public bool ViewActivityDuration {
            get {
                return this.ViewActivityDurationField;
            }
            set {
                if ((this.ViewActivityDurationField.Equals(value) != true)) {
                    this.ViewActivityDurationField = value;
                    this.RaisePropertyChanged("ViewActivityDuration");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=38)]
        public bool ViewActivityResources {
            get {
                return this.ViewActivityResourcesField;
            }
            set {
                if ((this.ViewActivityResourcesField.Equals(value) != true)) {
                    this.ViewActivityResourcesField = value;
                    this.RaisePropertyChanged("ViewActivityResources");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=39)]
        public bool ViewPools {
            get {
                return this.ViewPoolsField;
            }
            set {
                if ((this.ViewPoolsField.Equals(value) != true)) {
                    this.ViewPoolsField = value;
                    this.RaisePropertyChanged("ViewPools");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=40)]
        public bool CompatibleWithAllCaseVersions {
            get {
                return this.CompatibleWithAllCaseVersionsField;
            }
            set {
                if ((this.CompatibleWithAllCaseVersionsField.Equals(value) != true)) {
                    this.CompatibleWithAllCaseVersionsField = value;
                    this.RaisePropertyChanged("CompatibleWithAllCaseVersions");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=41)]
        public bool ViewGroups {
            get {
                return this.ViewGroupsField;
            }
            set {
                if ((this.ViewGroupsField.Equals(value) != true)) {
                    this.ViewGroupsField = value;
                    this.RaisePropertyChanged("ViewGroups");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=42)]
        public double CurrentVersion {
            get {
                return this.CurrentVersionField;
            }
            set {
                if ((this.CurrentVersionField.Equals(value) != true)) {
                    this.CurrentVersionField = value;
                    this.RaisePropertyChanged("CurrentVersion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=43)]
        public Galtarix.Connector.TotalAgility.ProcessService.Budget Budget {
            get {
                return this.BudgetField;
            }
            set {
                if ((object.ReferenceEquals(this.BudgetField, value) != true)) {
                    this.BudgetField = value;
                    this.RaisePropertyChanged("Budget");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=44)]
        public Galtarix.Connector.TotalAgility.ProcessService.MilestoneCollection Milestones {
            get {
                return this.MilestonesField;
            }
            set {
                if ((object.ReferenceEquals(this.MilestonesField, value) != true)) {
                    this.MilestonesField = value;
                    this.RaisePropertyChanged("Milestones");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=45)]
        public Galtarix.Connector.TotalAgility.JobService.ProcessIdentity OnReleaseProcess {
            get {
                return this.OnReleaseProcessField;
            }
            set {
                if ((object.ReferenceEquals(this.OnReleaseProcessField, value) != true)) {
                    this.OnReleaseProcessField = value;
                    this.RaisePropertyChanged("OnReleaseProcess");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=46)]
        public bool IgnoreDuplicateNameCheck {
            get {
                return this.IgnoreDuplicateNameCheckField;
            }
            set {
                if ((this.IgnoreDuplicateNameCheckField.Equals(value) != true)) {
                    this.IgnoreDuplicateNameCheckField = value;
                    this.RaisePropertyChanged("IgnoreDuplicateNameCheck");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=47)]
        public Galtarix.Connector.TotalAgility.JobService.RoleCollection Roles {
            get {
                return this.RolesField;
            }
            set {
                if ((object.ReferenceEquals(this.RolesField, value) != true)) {
                    this.RolesField = value;
                    this.RaisePropertyChanged("Roles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=48)]
        public bool HasFloatingRoles {
            get {
                return this.HasFloatingRolesField;
            }
            set {
                if ((this.HasFloatingRolesField.Equals(value) != true)) {
                    this.HasFloatingRolesField = value;
                    this.RaisePropertyChanged("HasFloatingRoles");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=49)]
        public Galtarix.Connector.TotalAgility.ProcessService.GroupingCollection Groupings {
            get {
                return this.GroupingsField;
            }
            set {
                if ((object.ReferenceEquals(this.GroupingsField, value) != true)) {
                    this.GroupingsField = value;
                    this.RaisePropertyChanged("Groupings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=50)]
        public bool UseVariablePrefix {
            get {
                return this.UseVariablePrefixField;
            }
            set {
                if ((this.UseVariablePrefixField.Equals(value) != true)) {
                    this.UseVariablePrefixField = value;
                    this.RaisePropertyChanged("UseVariablePrefix");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=51)]
        public bool HasMilestoneTriggers {
            get {
                return this.HasMilestoneTriggersField;
            }
            set {
                if ((this.HasMilestoneTriggersField.Equals(value) != true)) {
                    this.HasMilestoneTriggersField = value;
                    this.RaisePropertyChanged("HasMilestoneTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=52)]
        public bool HasBudgetTriggers {
            get {
                return this.HasBudgetTriggersField;
            }
            set {
                if ((this.HasBudgetTriggersField.Equals(value) != true)) {
                    this.HasBudgetTriggersField = value;
                    this.RaisePropertyChanged("HasBudgetTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=53)]
        public bool HasDurationTriggers {
            get {
                return this.HasDurationTriggersField;
            }
            set {
                if ((this.HasDurationTriggersField.Equals(value) != true)) {
                    this.HasDurationTriggersField = value;
                    this.RaisePropertyChanged("HasDurationTriggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=54)]
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessEventCollection Events {
            get {
                return this.EventsField;
            }
            set {
                if ((object.ReferenceEquals(this.EventsField, value) != true)) {
                    this.EventsField = value;
                    this.RaisePropertyChanged("Events");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=55)]
        public VirtualFolder VirtualFolder {
            get {
                return this.VirtualFolderField;
            }
            set {
                if ((object.ReferenceEquals(this.VirtualFolderField, value) != true)) {
                    this.VirtualFolderField = value;
                    this.RaisePropertyChanged("VirtualFolder");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=56)]
        public Galtarix.Connector.TotalAgility.ProcessService.TriggerCollection Triggers {
            get {
                return this.TriggersField;
            }
            set {
                if ((object.ReferenceEquals(this.TriggersField, value) != true)) {
                    this.TriggersField = value;
                    this.RaisePropertyChanged("Triggers");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=57)]
        public Galtarix.Connector.TotalAgility.UserService.ResourceIdentity LockedBy {
            get {
                return this.LockedByField;
            }
            set {
                if ((object.ReferenceEquals(this.LockedByField, value) != true)) {
                    this.LockedByField = value;
                    this.RaisePropertyChanged("LockedBy");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=58)]
        public bool Overwrite {
            get {
                return this.OverwriteField;
            }
            set {
                if ((this.OverwriteField.Equals(value) != true)) {
                    this.OverwriteField = value;
                    this.RaisePropertyChanged("Overwrite");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=59)]
        public Galtarix.Connector.TotalAgility.ProcessService.ProcessNoteCollection Notes {
            get {
                return this.NotesField;
            }
            set {
                if ((object.ReferenceEquals(this.NotesField, value) != true)) {
                    this.NotesField = value;
                    this.RaisePropertyChanged("Notes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=60)]
        public bool IsHighestVersion {
            get {
                return this.IsHighestVersionField;
            }
            set {
                if ((this.IsHighestVersionField.Equals(value) != true)) {
                    this.IsHighestVersionField = value;
                    this.RaisePropertyChanged("IsHighestVersion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=61)]
        public bool IsBeingImportedFromExtendedProcessDefinitionLanguage {
            get {
                return this.IsBeingImportedFromExtendedProcessDefinitionLanguageField;
            }
            set {
                if ((this.IsBeingImportedFromExtendedProcessDefinitionLanguageField.Equals(value) != true)) {
                    this.IsBeingImportedFromExtendedProcessDefinitionLanguageField = value;
                    this.RaisePropertyChanged("IsBeingImportedFromExtendedProcessDefinitionLanguage");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=62)]
        public System.Nullable<System.DateTime> ValidFrom {
            get {
                return this.ValidFromField;
            }
            set {
                if ((this.ValidFromField.Equals(value) != true)) {
                    this.ValidFromField = value;
                    this.RaisePropertyChanged("ValidFrom");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=63)]
        public System.Nullable<System.DateTime> ValidTo {
            get {
                return this.ValidToField;
            }
            set {
                if ((this.ValidToField.Equals(value) != true)) {
                    this.ValidToField = value;
                    this.RaisePropertyChanged("ValidTo");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=64)]
        public bool SupportsSkinning {
            get {
                return this.SupportsSkinningField;
            }
            set {
                if ((this.SupportsSkinningField.Equals(value) != true)) {
                    this.SupportsSkinningField = value;
                    this.RaisePropertyChanged("SupportsSkinning");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=65)]
        public bool UpdateProcessIntelligence {
            get {
                return this.UpdateProcessIntelligenceField;
            }
            set {
                if ((this.UpdateProcessIntelligenceField.Equals(value) != true)) {
                    this.UpdateProcessIntelligenceField = value;
                    this.RaisePropertyChanged("UpdateProcessIntelligence");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=66)]
        public Galtarix.Connector.TotalAgility.JobService.VariableCollection SkinVariables {
            get {
                return this.SkinVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.SkinVariablesField, value) != true)) {
                    this.SkinVariablesField = value;
                    this.RaisePropertyChanged("SkinVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=67)]
        public CaseIdentity AssociatedCase {
            get {
                return this.AssociatedCaseField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedCaseField, value) != true)) {
                    this.AssociatedCaseField = value;
                    this.RaisePropertyChanged("AssociatedCase");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=68)]
        public Galtarix.Connector.TotalAgility.ProcessService.CaseCompletion CaseCompletion {
            get {
                return this.CaseCompletionField;
            }
            set {
                if ((object.ReferenceEquals(this.CaseCompletionField, value) != true)) {
                    this.CaseCompletionField = value;
                    this.RaisePropertyChanged("CaseCompletion");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=69)]
        public Galtarix.Connector.TotalAgility.JobService.VariableIdentityCollection InitializationVariables {
            get {
                return this.InitializationVariablesField;
            }
            set {
                if ((object.ReferenceEquals(this.InitializationVariablesField, value) != true)) {
                    this.InitializationVariablesField = value;
                    this.RaisePropertyChanged("InitializationVariables");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=70)]
        public Galtarix.Connector.TotalAgility.ProcessService.AnnotationCollection Annotations {
            get {
                return this.AnnotationsField;
            }
            set {
                if ((object.ReferenceEquals(this.AnnotationsField, value) != true)) {
                    this.AnnotationsField = value;
                    this.RaisePropertyChanged("Annotations");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=71)]
        public Galtarix.Connector.TotalAgility.ProcessService.AttachmentCollection Attachments {
            get {
                return this.AttachmentsField;
            }
            set {
                if ((object.ReferenceEquals(this.AttachmentsField, value) != true)) {
                    this.AttachmentsField = value;
                    this.RaisePropertyChanged("Attachments");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=72)]
        public Galtarix.Connector.TotalAgility.ProcessService.GroupArtifactCollection GroupArtifacts {
            get {
                return this.GroupArtifactsField;
            }
            set {
                if ((object.ReferenceEquals(this.GroupArtifactsField, value) != true)) {
                    this.GroupArtifactsField = value;
                    this.RaisePropertyChanged("GroupArtifacts");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=73)]
        public Galtarix.Connector.TotalAgility.ProcessService.CollaborationNodeCollection CollaborationNodes {
            get {
                return this.CollaborationNodesField;
            }
            set {
                if ((object.ReferenceEquals(this.CollaborationNodesField, value) != true)) {
                    this.CollaborationNodesField = value;
                    this.RaisePropertyChanged("CollaborationNodes");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=74)]
        public Galtarix.Connector.TotalAgility.ProcessService.PoolCollection Pools {
            get {
                return this.PoolsField;
            }
            set {
                if ((object.ReferenceEquals(this.PoolsField, value) != true)) {
                    this.PoolsField = value;
                    this.RaisePropertyChanged("Pools");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=75)]
        public Galtarix.Connector.TotalAgility.ProcessService.MessageFlowCollection MessageFlows {
            get {
                return this.MessageFlowsField;
            }
            set {
                if ((object.ReferenceEquals(this.MessageFlowsField, value) != true)) {
                    this.MessageFlowsField = value;
                    this.RaisePropertyChanged("MessageFlows");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=76)]
        public Galtarix.Connector.TotalAgility.ProcessService.PredictiveModelEntity PredictiveModel {
            get {
                return this.PredictiveModelField;
            }
            set {
                if ((object.ReferenceEquals(this.PredictiveModelField, value) != true)) {
                    this.PredictiveModelField = value;
                    this.RaisePropertyChanged("PredictiveModel");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=77)]
        public Galtarix.Connector.TotalAgility.ProcessService.BusinessProcessSettings Settings {
            get {
                return this.SettingsField;
            }
            set {
                if ((object.ReferenceEquals(this.SettingsField, value) != true)) {
                    this.SettingsField = value;
                    this.RaisePropertyChanged("Settings");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=78)]
        public Galtarix.Connector.TotalAgility.CaptureConfigurationService.ClassificationGroupIdentity ClassificationGroup {
            get {
                return this.ClassificationGroupField;
            }
            set {
                if ((object.ReferenceEquals(this.ClassificationGroupField, value) != true)) {
                    this.ClassificationGroupField = value;
                    this.RaisePropertyChanged("ClassificationGroup");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=79)]
        public bool CaptureEnabled {
            get {
                return this.CaptureEnabledField;
            }
            set {
                if ((this.CaptureEnabledField.Equals(value) != true)) {
                    this.CaptureEnabledField = value;
                    this.RaisePropertyChanged("CaptureEnabled");
                }
            }
        }
        
        [System.Runtime.Serialization.DataMemberAttribute(IsRequired=true, Order=80)]
        public Galtarix.Connector.TotalAgility.ProcessService.DotNetReferenceIdentityCollection AssociatedDotNetReferences {
            get {
                return this.AssociatedDotNetReferencesField;
            }
            set {
                if ((object.ReferenceEquals(this.AssociatedDotNetReferencesField, value) != true)) {
                    this.AssociatedDotNetReferencesField = value;
                    this.RaisePropertyChanged("AssociatedDotNetReferences");
                }
            }
        }
        
        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        
        protected void RaisePropertyChanged(string propertyName) {
            System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
            if ((propertyChanged != null)) {
                propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
