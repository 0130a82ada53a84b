// Data contracts of the ProcessService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.ProcessService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;
    using ProcessIdentity = Galtarix.Connector.TotalAgility.JobService.ProcessIdentity;

    [DataContract(Name = "ActivitiesSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ActivitiesSummary
    {
    }

    [DataContract(Name = "ActivityNotification", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ActivityNotification
    {
    }

    [DataContract(Name = "AnnotationCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class AnnotationCollection
    {
    }

    [DataContract(Name = "AttachmentCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class AttachmentCollection
    {
    }

    [DataContract(Name = "BranchingRules", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class BranchingRules
    {
    }

    [DataContract(Name = "Budget", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class Budget
    {
    }

    [DataContract(Name = "BusinessProcessSettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class BusinessProcessSettings
    {
    }

    [DataContract(Name = "CaptureForms", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CaptureForms
    {
    }

    [DataContract(Name = "CaseCompletion", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CaseCompletion
    {
    }

    [DataContract(Name = "CollaborationNodeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CollaborationNodeCollection
    {
    }

    [DataContract(Name = "DeleteProcessErrorCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DeleteProcessErrorCollection
    {
    }

    [DataContract(Name = "DocumentTypeIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypeIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// The serializer sees unknown XML through the ExtensionData property, not through this
        /// field, so NonSerialized only keeps the stored leftovers out of formatter-based
        /// serialization of the object.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Because the class implements IExtensibleDataObject, the DataContractSerializer stores
        /// here any incoming element that matches no DataMember of this contract and writes it back
        /// when the same instance is sent again. Setting this to null, or building a fresh
        /// instance, drops those elements from the next request.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// A member with no Order sorts before every ordered member, so Id is written first, then
        /// Name (Order 1), then Version (Order 2). IsRequired makes deserialization throw a
        /// SerializationException when the Id element is absent. A null string is still written, as
        /// a nil element.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        /// <summary>
        /// Order 1 places Name directly after Id on the wire. Changing an Order value changes the
        /// element sequence, which must match the schema the service expects.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        /// <summary>
        /// A value type, so a new instance carries 0 until set. Because the member is required, the
        /// element is always written, even at 0. A reply that omits the element fails instead of
        /// silently leaving 0.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public double Version { get; set; }

        /// <summary>
        /// The auto-implemented properties declared here do not call RaisePropertyChanged. Setting
        /// Id, Name or Version therefore notifies no one unless code calls RaisePropertyChanged
        /// explicitly with the property name.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Protected, so derived classes can raise notifications for their own setters with a
        /// property name of their choosing.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // The null-conditional call reads the delegate once and invokes that copy. A handler
            // removed by another thread between the check and the call cannot cause a
            // NullReferenceException, and with no subscribers nothing happens.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "DocumentTypePdfSettings", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypePdfSettings
    {
    }

    [DataContract(Name = "DocumentTypeValidator", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypeValidator
    {
    }

    [CollectionDataContract(Name = "DotNetReferenceIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DotNetReferenceIdentity")]
    public partial class DotNetReferenceIdentityCollection : List<DotNetReferenceIdentity>
    {
    }

    [DataContract(Name = "Duration", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class Duration
    {
    }

    [DataContract(Name = "EventAssociationCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class EventAssociationCollection
    {
    }

    [DataContract(Name = "EventDefinitionData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class EventDefinitionData
    {
    }

    [DataContract(Name = "EventDefinitionDataMapping", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class EventDefinitionDataMapping
    {
    }

    [DataContract(Name = "EventIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class EventIdentity
    {
    }

    [DataContract(Name = "ExportedProcess", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ExportedProcess
    {
    }

    [CollectionDataContract(Name = "ExportedProcessCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ExportedProcess")]
    public partial class ExportedProcessCollection : List<ExportedProcess>
    {
    }

    [DataContract(Name = "ExportedProcessData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ExportedProcessData
    {
    }

    [DataContract(Name = "ExportedProcessDocument", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ExportedProcessDocument
    {
    }

    [DataContract(Name = "FieldGroup", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldGroup
    {
    }

    [CollectionDataContract(Name = "FieldValidatorCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FieldValidator")]
    public partial class FieldValidatorCollection : List<Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldValidator>
    {
    }

    [DataContract(Name = "GroupArtifactCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class GroupArtifactCollection
    {
    }

    [CollectionDataContract(Name = "GroupingCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Grouping")]
    public partial class GroupingCollection : List<Galtarix.Connector.TotalAgility.JobService.Grouping>
    {
    }

    [DataContract(Name = "ImportProcessData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ImportProcessData
    {
    }

    [CollectionDataContract(Name = "ImportProcessDataCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ImportProcessData")]
    public partial class ImportProcessDataCollection : List<ImportProcessData>
    {
    }

    [DataContract(Name = "MessageFlowCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class MessageFlowCollection
    {
    }

    [DataContract(Name = "MilestoneAssociationCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class MilestoneAssociationCollection
    {
    }

    [CollectionDataContract(Name = "MilestoneCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Milestone")]
    public partial class MilestoneCollection : List<Milestone>
    {
    }

    [DataContract(Name = "MilestoneIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class MilestoneIdentity
    {
    }

    [DataContract(Name = "MilestoneSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class MilestoneSummary
    {
    }

    [CollectionDataContract(Name = "MilestoneSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "MilestoneSummary")]
    public partial class MilestoneSummaryCollection : List<MilestoneSummary>
    {
    }

    [CollectionDataContract(Name = "NodeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Node")]
    public partial class NodeCollection : List<Node>
    {
    }

    [DataContract(Name = "NodeSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class NodeSummaryCollection
    {
    }

    [DataContract(Name = "PoolCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PoolCollection
    {
    }

    [DataContract(Name = "PredictiveModelEntity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PredictiveModelEntity
    {
    }

    [DataContract(Name = "ProcessActivityAssociatedFileCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessActivityAssociatedFileCollection
    {
    }

    [DataContract(Name = "ProcessActivityFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessActivityFilter
    {
    }

    [DataContract(Name = "ProcessActivityIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessActivityIdentity
    {
    }

    [CollectionDataContract(Name = "ProcessActivityIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessActivityIdentity")]
    public partial class ProcessActivityIdentityCollection : List<ProcessActivityIdentity>
    {
    }

    [DataContract(Name = "ProcessActivitySummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessActivitySummaryCollection
    {
    }

    [DataContract(Name = "ProcessDependencies", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessDependencies
    {
    }

    [DataContract(Name = "ProcessDocumentExportOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessDocumentExportOptions
    {
    }

    [CollectionDataContract(Name = "ProcessEventCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessEvent")]
    public partial class ProcessEventCollection : List<ProcessEvent>
    {
    }

    [CollectionDataContract(Name = "ProcessExceptionCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessException")]
    public partial class ProcessExceptionCollection : List<ProcessException>
    {
    }

    [DataContract(Name = "ProcessExportOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessExportOptions
    {
    }

    [DataContract(Name = "ProcessFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessFilter : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Same role as in the other extensible contracts: unknown elements are kept through
        /// ExtensionData, and this field is only excluded from formatter-based serialization.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Filters are often built fresh for each call, in which case this stays null and no extra
        /// elements are echoed to the service.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// The type comes from the CategoryService proxy namespace, so a category identity obtained
        /// from that service can be assigned here without conversion. Required: a reply missing the
        /// element fails to deserialize, while a null value is sent as a nil element.
        /// </summary>
        [DataMember(IsRequired = true)]
        public Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity Category { get; set; }

        /// <summary>
        /// Category is an auto-implemented property that never raises this event, so subscribers
        /// hear only explicit RaisePropertyChanged calls.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Takes the property name as a plain string. A misspelled name is not checked and reaches
        /// handlers as given.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // Reads the handler once, so concurrent unsubscription cannot produce a
            // NullReferenceException, and a call with no subscribers does nothing.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ProcessFilter4", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessFilter4
    {
    }

    [CollectionDataContract(Name = "ProcessIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessIdentity")]
    public partial class ProcessIdentityCollection : List<Galtarix.Connector.TotalAgility.JobService.ProcessIdentity>
    {
    }

    [DataContract(Name = "ProcessImportError", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessImportError
    {
    }

    [DataContract(Name = "ProcessImportError2", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessImportError2
    {
    }

    [CollectionDataContract(Name = "ProcessImportErrorCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessImportError")]
    public partial class ProcessImportErrorCollection : List<ProcessImportError>
    {
    }

    [DataContract(Name = "ProcessImportOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessImportOptions
    {
    }

    [DataContract(Name = "ProcessImportOptions2", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessImportOptions2
    {
    }

    [DataContract(Name = "ProcessInfo", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessInfo : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Excluded from formatter-based serialization. Unknown XML reaches this object only
        /// through ExtensionData.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Every child element of a received ProcessInfo that matches no DataMember of this
        /// contract is kept here. Returning the same instance to the service writes those elements
        /// back unchanged.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// No property of this contract raises the event by itself. Notification depends on callers
        /// of RaisePropertyChanged.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Available to derived classes that add notifying properties.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // Invokes a single read of the delegate, which avoids a race with handlers being
            // removed, and does nothing when no handler is attached.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ProcessInitializationOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessInitializationOptions
    {
    }

    [DataContract(Name = "ProcessInputVariable", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessInputVariable : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Nested, so outside this class it is named ProcessInputVariable.InputVariableType.
        /// VariableType is a short, not this enum, so a value must be cast when assigned, for
        /// example (short)InputVariableType.Folder gives 32759.
        /// </summary>
        public enum InputVariableType
        {
            /// <summary>
            /// 32759 is below short.MaxValue (32767), so the cast to VariableType cannot overflow.
            /// </summary>
            Folder = 32759,
            /// <summary>
            /// 32760 converts to short unchanged. A received VariableType of 32760 casts back to
            /// Document, while a code not listed here casts to an unnamed enum value without error.
            /// </summary>
            Document = 32760
        }

        /// <summary>
        /// Excluded from formatter-based serialization, while the DataContractSerializer keeps
        /// unknown elements through ExtensionData.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Holds elements of a received input variable that this contract does not declare, so they
        /// survive being sent back on the same instance.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Unordered, so it is written before DisplayName (1), VariableType (2) and Value (3).
        /// Deserialization throws when the Id element is missing.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        /// <summary>
        /// Required like the other members: an absent element fails deserialization, and a null is
        /// sent as nil rather than omitted.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string DisplayName { get; set; }

        /// <summary>
        /// Declared as short rather than InputVariableType, so any 16-bit code the service sends is
        /// accepted as a number without enum validation. Compare against the enum by casting, as in
        /// (short)InputVariableType.Document.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public short VariableType { get; set; }

        /// <summary>
        /// Typed as object, so the serializer writes an xsi:type for the runtime type of the value.
        /// That type must be a known contract type, such as a primitive or a type declared known to
        /// the serializer. Otherwise sending fails with a SerializationException. A null is written
        /// as a nil element.
        /// </summary>
        [DataMember(IsRequired = true, Order = 3)]
        public object Value { get; set; }

        /// <summary>
        /// None of the four auto-implemented properties raises it. Binding to this object sees
        /// changes only through explicit RaisePropertyChanged calls.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Protected helper for derived classes. The name passed is forwarded unchecked in
        /// PropertyChangedEventArgs.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // Copies the delegate through the null-conditional call, so the check and the call see
            // the same handler list, and nothing runs with no subscribers.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ProcessNoteCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessNoteCollection
    {
    }

    [DataContract(Name = "ProcessPerformanceStats", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessPerformanceStats
    {
    }

    [DataContract(Name = "ProcessPerformanceStatsFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessPerformanceStatsFilter
    {
    }

    [DataContract(Name = "ProcessSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessSummary : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Excluded from formatter-based serialization. The serializer instead exchanges unknown
        /// elements through ExtensionData.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Keeps any summary elements this contract does not declare, so an instance read from the
        /// service and sent back keeps them.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// ProcessIdentity resolves through the using alias to the JobService type, so the same
        /// identity object can be passed between this proxy and the JobService proxy. It is written
        /// first, and a reply without it fails to deserialize.
        /// </summary>
        [DataMember(IsRequired = true)]
        public ProcessIdentity Identity { get; set; }

        /// <summary>
        /// The member type is short, not the ProcessType data contract class declared in this
        /// namespace. The name only labels the element, and its value is a raw numeric code that is
        /// not validated against any enum.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public short ProcessType { get; set; }

        /// <summary>
        /// The auto-implemented Identity and ProcessType never raise it, so subscribers see only
        /// explicit notifications.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Derived types can call this with a property name to raise PropertyChanged for their own
        /// members.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // A single read of the delegate guards against a handler being removed between the
            // null check and the call. With no handlers, the call is skipped.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ProcessSummary3Collection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessSummary3Collection
    {
    }

    [CollectionDataContract(Name = "ProcessSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ProcessSummary")]
    public partial class ProcessSummaryCollection : List<ProcessSummary>
    {
    }

    [DataContract(Name = "ProcessTemplateFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessTemplateFilter
    {
    }

    [DataContract(Name = "ProcessType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessType
    {
    }

    [DataContract(Name = "ProcessVariableAssociations", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessVariableAssociations
    {
    }

    [DataContract(Name = "ProcessVersion2Collection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessVersion2Collection
    {
    }

    [DataContract(Name = "ProcessVersionCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessVersionCollection
    {
    }

    [DataContract(Name = "ProcessVersionFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessVersionFilter
    {
    }

    [DataContract(Name = "ProcessViewerData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessViewerData
    {
    }

    [DataContract(Name = "PropertyValueSource", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PropertyValueSource
    {
    }

    [DataContract(Name = "RagStatus", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RagStatus
    {
    }

    [DataContract(Name = "RecentProcessFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RecentProcessFilter
    {
    }

    [DataContract(Name = "ResourceAccessCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ResourceAccessCollection
    {
    }

    [CollectionDataContract(Name = "ResourceIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ResourceIdentity")]
    public partial class ResourceIdentityCollection : List<Galtarix.Connector.TotalAgility.CaptureDocumentService.ResourceIdentity>
    {
    }

    [DataContract(Name = "RoleFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RoleFilter
    {
    }

    [DataContract(Name = "SaveProcessOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SaveProcessOptions
    {
    }

    [DataContract(Name = "SavedProcess", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SavedProcess
    {
    }

    [DataContract(Name = "ScanVrsProfileIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ScanVrsProfileIdentity
    {
    }

    [CollectionDataContract(Name = "ScanVrsProfileIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ScanVrsProfileIdentity")]
    public partial class ScanVrsProfileIdentityCollection : List<ScanVrsProfileIdentity>
    {
    }

    [DataContract(Name = "SkillLevelProcessRatio", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkillLevelProcessRatio
    {
    }

    [CollectionDataContract(Name = "SkillLevelProcessRatioCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "SkillLevelProcessRatio")]
    public partial class SkillLevelProcessRatioCollection : List<SkillLevelProcessRatio>
    {
    }

    [DataContract(Name = "SkinFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinFilter
    {
    }

    [DataContract(Name = "SkinIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinIdentity
    {
    }

    [CollectionDataContract(Name = "SkinIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "SkinIdentity")]
    public partial class SkinIdentityCollection : List<SkinIdentity>
    {
    }

    [CollectionDataContract(Name = "SkinNodeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "SkinNode")]
    public partial class SkinNodeCollection : List<SkinNode>
    {
    }

    [DataContract(Name = "SkinSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinSummary
    {
    }

    [DataContract(Name = "SkinSummary2Collection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinSummary2Collection
    {
    }

    [CollectionDataContract(Name = "SkinSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "SkinSummary")]
    public partial class SkinSummaryCollection : List<SkinSummary>
    {
    }

    [DataContract(Name = "SkinVariable", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinVariable
    {
    }

    [CollectionDataContract(Name = "StateCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "State")]
    public partial class StateCollection : List<State>
    {
    }

    [CollectionDataContract(Name = "StateIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "StateIdentity")]
    public partial class StateIdentityCollection : List<StateIdentity>
    {
    }

    [CollectionDataContract(Name = "StateSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "StateSummary")]
    public partial class StateSummaryCollection : List<StateSummary>
    {
    }

    [DataContract(Name = "SwimLaneIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SwimLaneIdentity
    {
    }

    [DataContract(Name = "TAP", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class TAP
    {
    }

    [DataContract(Name = "ThreadPoolIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ThreadPoolIdentity
    {
    }

    [CollectionDataContract(Name = "TriggerCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Trigger")]
    public partial class TriggerCollection : List<Trigger>
    {
    }

    [DataContract(Name = "VariableSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class VariableSummary
    {
    }

    [CollectionDataContract(Name = "VariableSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "VariableSummary")]
    public partial class VariableSummaryCollection : List<VariableSummary>
    {
    }

    [DataContract(Name = "VirtualFolder", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class VirtualFolder
    {
    }

    [DataContract(Name = "VirtualFolderField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class VirtualFolderField
    {
    }

    [DataContract(Name = "WorkQueueDefinitionIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class WorkQueueDefinitionIdentity
    {
    }

    [DataContract(Name = "XmlExpression", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class XmlExpression
    {
    }
}
