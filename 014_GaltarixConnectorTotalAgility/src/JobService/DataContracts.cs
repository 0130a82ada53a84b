// Data contracts of the JobService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.JobService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;

    [DataContract(Name = "ActivityType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ActivityType
    {
    }

    [DataContract(Name = "FieldFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldFilter
    {
    }

    [DataContract(Name = "JobActivityIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobActivityIdentity
    {
    }

    [DataContract(Name = "JobCountCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobCountCollection
    {
    }

    [DataContract(Name = "JobCountFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobCountFilter
    {
    }

    [DataContract(Name = "JobEvent", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobEvent
    {
    }

    [DataContract(Name = "JobFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobFilter
    {
    }

    [DataContract(Name = "JobHistoryFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobHistoryFilter
    {
    }

    [DataContract(Name = "JobHistoryStatus", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobHistoryStatus
    {
    }

    [DataContract(Name = "JobIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Holds the elements the DataContractSerializer met while reading a JobIdentity that match
        /// no data member, so data from a newer contract is not lost; the field is not itself a
        /// DataMember, and NonSerialized keeps it out of field-based serialization.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Implements IExtensibleDataObject: the serializer fills this on read and writes its
        /// contents back on write, so a JobIdentity received from one call and sent in another
        /// keeps the unknown elements.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// IsRequired makes deserialization throw a SerializationException when the Id element is
        /// absent; only the element's presence is checked, not its content.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The null-conditional call reads the handler once, so with no subscribers nothing
        /// happens, and an unsubscribe racing with the call cannot cause a NullReferenceException.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "JobIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "JobIdentity")]
    public partial class JobIdentityCollection : List<JobIdentity>
    {
    }

    [DataContract(Name = "JobList", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobList
    {
    }

    [DataContract(Name = "JobMilestone", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobMilestone
    {
    }

    [DataContract(Name = "JobNote", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobNote
    {
    }

    [DataContract(Name = "JobRole", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobRole : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Same round-trip store as in JobIdentity: unknown elements of a JobRole read from the
        /// service are kept here and written back when the object is sent again.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Same pattern as JobIdentity.RaisePropertyChanged; the name passed is what subscribers
        /// receive as PropertyName, with no check that such a property exists.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "JobStatus", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobStatus
    {
    }

    [DataContract(Name = "JobType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobType
    {
    }

    [DataContract(Name = "JobWithDocumentsProgressOutput", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobWithDocumentsProgressOutput
    {
    }

    [DataContract(Name = "MilestoneIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class MilestoneIdentity
    {
    }

    [DataContract(Name = "NodeType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class NodeType
    {
    }

    [DataContract(Name = "NoteInfo", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class NoteInfo
    {
    }

    [DataContract(Name = "OnHoldOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class OnHoldOptions
    {
    }

    [DataContract(Name = "PageImageData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PageImageData : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Keeps elements of an incoming PageImageData that match no member, so they survive a read
        /// and a resend.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// BatchId has no Order, so the serializer places it before all ordered members, giving the
        /// wire order BatchId, ImageId (1), Width (2), Height (3), HorizontalResolution (4),
        /// VerticalResolution (5); an element out of this order is not matched to its member, and
        /// because each is required, reading then fails.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string BatchId { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string ImageId { get; set; }

        /// <summary>
        /// Width and Height are required only as elements; a value of 0 or a negative number still
        /// deserializes, since nothing here checks the range.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public int Width { get; set; }

        [DataMember(IsRequired = true, Order = 3)]
        public int Height { get; set; }

        /// <summary>
        /// Required like the other members; as a float, a resolution such as 96.5 is held exactly,
        /// while a value with more precision than a float carries is rounded to the nearest float.
        /// </summary>
        [DataMember(IsRequired = true, Order = 4)]
        public float HorizontalResolution { get; set; }

        [DataMember(IsRequired = true, Order = 5)]
        public float VerticalResolution { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Passes this instance as sender with the given name, as in JobIdentity; with no
        /// subscribers the call does nothing.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "PageImageDataCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "PageImageData")]
    public partial class PageImageDataCollection : List<PageImageData>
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

    [DataContract(Name = "ProcessSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessSummary
    {
    }

    [DataContract(Name = "ProcessType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessType
    {
    }

    [DataContract(Name = "ProcessViewerData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ProcessViewerData
    {
    }

    [CollectionDataContract(Name = "ResourceIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ResourceIdentity")]
    public partial class ResourceIdentityCollection : List<Galtarix.Connector.TotalAgility.CaptureDocumentService.ResourceIdentity>
    {
    }

    [DataContract(Name = "RuntimeTableField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RuntimeTableField
    {
    }

    [DataContract(Name = "ScoreFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ScoreFilter
    {
    }

    [DataContract(Name = "ServerIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ServerIdentity
    {
    }

    [DataContract(Name = "SkinEvaluationOptions", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SkinEvaluationOptions
    {
    }

    [DataContract(Name = "StateHistoryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class StateHistoryCollection
    {
    }

    [DataContract(Name = "VariableType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class VariableType : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Extension store as in JobIdentity, so a VariableType passed back to the service keeps
        /// the elements this contract does not define.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Value is a short, so it holds -32768 to 32767; an incoming number outside that range
        /// cannot be read into it and deserialization fails, as it does when the element is
        /// missing.
        /// </summary>
        [DataMember(IsRequired = true)]
        public short Value { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Same handler read-once pattern as the other RaisePropertyChanged methods, so raising
        /// with no subscribers is harmless.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "WorkQueueDefinitionIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class WorkQueueDefinitionIdentity
    {
    }
}
