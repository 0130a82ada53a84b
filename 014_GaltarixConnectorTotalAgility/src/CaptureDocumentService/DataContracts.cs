// Data contracts of the CaptureDocumentService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.CaptureDocumentService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;

    [DataContract(Name = "BarcodeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class BarcodeCollection
    {
    }

    [DataContract(Name = "CaptureField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CaptureField : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Holds any elements of an incoming CaptureField that match none of its data members, so
        /// they can be written back when the same object is serialized again. NonSerialized keeps
        /// the field out of [Serializable]-style formatters. DataContractSerializer reaches it only
        /// through the ExtensionData property.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// DataContractSerializer sets this property while reading and reads it back while writing,
        /// through IExtensibleDataObject. Setting it to null discards the captured unknown
        /// elements, so a read-change-send cycle would then leave them out of the outgoing message.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// With no Order this member defaults to -1, so Identity is written before DisplayName (1)
        /// and FieldType (2). Because IsRequired is true, a message without an Identity element
        /// fails deserialization with a SerializationException instead of leaving the property
        /// null.
        /// </summary>
        [DataMember(IsRequired = true)]
        public FieldIdentity Identity { get; set; }

        /// <summary>
        /// The Order values fix the element sequence Identity, DisplayName, FieldType, and the
        /// reader expects that sequence. Members that share an Order fall back to alphabetical
        /// order, so changing these numbers changes the XML exchanged with the service.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string DisplayName { get; set; }

        /// <summary>
        /// Stored as a 16-bit short, so only values from -32768 to 32767 can be read into this
        /// property.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public short FieldType { get; set; }

        /// <summary>
        /// Part of INotifyPropertyChanged so that bindings can subscribe. The event is not a data
        /// member, so handlers are never serialized or sent.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Protected, so subclasses and other parts of this partial class can announce a change by
        /// property name.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // The null-conditional operator reads the delegate once. With no subscribers nothing
            // happens, and a handler removed on another thread between the check and the call
            // cannot cause a NullReferenceException.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "DeletionResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DeletionResult : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Captures reply elements that are unknown to this contract, such as members added to the
        /// service's DeletionResult, so that they survive a round trip.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Required, so a reply that lacks Succeeded is rejected rather than read as false. With no
        /// Order it is written ahead of ErrorInfo.
        /// </summary>
        [DataMember(IsRequired = true)]
        public bool Succeeded { get; set; }

        /// <summary>
        /// IsRequired applies to the element, not to its content. With the default
        /// EmitDefaultValue, a null string is still written, as a nil element.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string ErrorInfo { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "Document", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class Document : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Same round-trip store as in the other contracts; it is kept per Document instance.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Sequence on the wire: Id (no Order), then DocumentType (1), then Fields (2).
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public DocumentTypeIdentity DocumentType { get; set; }

        /// <summary>
        /// RuntimeFieldCollection is a list contract that writes each entry as a RuntimeField
        /// element. An empty list yields an empty wrapper element, while null yields a nil element,
        /// so the two reach the service differently.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public RuntimeFieldCollection Fields { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "DocumentCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Document")]
    public partial class DocumentCollection : List<Document>
    {
    }

    [DataContract(Name = "DocumentDataInput", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentDataInput : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Unknown elements of a DocumentDataInput received from the service are kept here so they
        /// are sent again with it.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// In text XML a byte array travels as base64, which grows it by a third. For example, 3
        /// bytes become 4 characters and 300 bytes become 400.
        /// </summary>
        [DataMember(IsRequired = true)]
        public byte[] Data { get; set; }

        /// <summary>
        /// Element order for this contract is Data, MimeType, RuntimeFields, PageImages,
        /// PageDataList, DocumentTypeIdentity. Inserting a member means renumbering the Order
        /// values after it.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string MimeType { get; set; }

        [DataMember(IsRequired = true, Order = 2)]
        public RuntimeFieldCollection RuntimeFields { get; set; }

        /// <summary>
        /// A PageImageDataCollection writes one PageImageData element per entry, in list order.
        /// </summary>
        [DataMember(IsRequired = true, Order = 3)]
        public PageImageDataCollection PageImages { get; set; }

        [DataMember(IsRequired = true, Order = 4)]
        public PageDataCollection PageDataList { get; set; }

        /// <summary>
        /// The property shares its name with its type. C# resolves DocumentTypeIdentity by context,
        /// so inside this class a bare use of the name can mean the property rather than the type.
        /// </summary>
        [DataMember(IsRequired = true, Order = 5)]
        public DocumentTypeIdentity DocumentTypeIdentity { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "DocumentDataInputCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentDataInput")]
    public partial class DocumentDataInputCollection : List<DocumentDataInput>
    {
    }

    [CollectionDataContract(Name = "DocumentFieldValueCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentFieldValue")]
    public partial class DocumentFieldValueCollection : List<DocumentFieldValue>
    {
    }

    [DataContract(Name = "DocumentIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Extension store for DocumentIdentity, so identity elements unknown to this contract are
        /// kept across a round trip.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// This is the only data member, and it is required. A DocumentIdentity element without a
        /// DocumentId child fails to deserialize.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string DocumentId { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "DocumentIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentIdentity")]
    public partial class DocumentIdentityCollection : List<DocumentIdentity>
    {
    }

    [DataContract(Name = "DocumentImage", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentImage
    {
    }

    [DataContract(Name = "DocumentSourceFile", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentSourceFile
    {
    }

    [DataContract(Name = "DocumentTypeIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypeIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Keeps unknown DocumentTypeIdentity elements for a round trip.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Order runs Id, Name, Version. All three are required, so each must be present in any
        /// message that carries this type.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        /// <summary>
        /// Carried as an XML double. Decimal values such as 1.1 have no exact binary form, so
        /// equality tests on computed versions can differ from the value that was sent.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public double Version { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "FieldAlternative", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldAlternative
    {
    }

    [DataContract(Name = "FieldAlternative2Collection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldAlternative2Collection
    {
    }

    [DataContract(Name = "FieldAlternatives2Collection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldAlternatives2Collection
    {
    }

    [DataContract(Name = "FieldAlternativesCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldAlternativesCollection
    {
    }

    [DataContract(Name = "FieldIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Keeps FieldIdentity elements that no member matches.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// With no Name on DataMember the element takes the property name, so it is written as
        /// "id". XML names are case-sensitive, so this does not match the "Id" elements of other
        /// contracts, and renaming the property changes the wire format.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string id { get; set; }

        /// <summary>
        /// Comes after id because of its Order of 1.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "FieldIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FieldIdentity")]
    public partial class FieldIdentityCollection : List<FieldIdentity>
    {
    }

    [CollectionDataContract(Name = "FolderCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "Folder")]
    public partial class FolderCollection : List<Folder>
    {
    }

    [DataContract(Name = "FolderTypeIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderTypeIdentity
    {
    }

    [DataContract(Name = "JobIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class JobIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Round-trip store for unknown JobIdentity elements.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Required and unordered, so it is the first and only element a JobIdentity writes.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "LockedItemCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class LockedItemCollection
    {
    }

    [DataContract(Name = "LockedItemIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class LockedItemIdentity
    {
    }

    [DataContract(Name = "PageData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PageData : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// PageData declares no data members, so every child element of an incoming PageData lands
        /// here. Keeping this field is what carries page content back when the object is serialized
        /// again.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            // Same single-read null-conditional pattern as the other contracts. It notifies only
            // when called with a property name.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "PageData2Collection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "PageData2")]
    public partial class PageData2Collection : List<PageData2>
    {
    }

    [CollectionDataContract(Name = "PageDataCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "PageData")]
    public partial class PageDataCollection : List<PageData>
    {
    }

    [DataContract(Name = "PageImageData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PageImageData : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Stores PageImageData elements that are unknown to this contract.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Element order is BatchId, ImageId, Width, Height, HorizontalResolution,
        /// VerticalResolution, fixed by Order 0 through 5.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string BatchId { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string ImageId { get; set; }

        /// <summary>
        /// Because it is required, a missing Width fails deserialization. Without IsRequired the
        /// property would silently keep its default of 0.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public int Width { get; set; }

        [DataMember(IsRequired = true, Order = 3)]
        public int Height { get; set; }

        /// <summary>
        /// A float holds about seven significant digits and is carried as an XML float. A value
        /// read back may therefore print differently from a double with the same decimal text.
        /// </summary>
        [DataMember(IsRequired = true, Order = 4)]
        public float HorizontalResolution { get; set; }

        [DataMember(IsRequired = true, Order = 5)]
        public float VerticalResolution { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            // Raises PropertyChanged for PageImageData listeners. The sender is this instance and
            // the name is passed through unchanged.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "PageImageDataCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "PageImageData")]
    public partial class PageImageDataCollection : List<PageImageData>
    {
    }

    [DataContract(Name = "PageIndexCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class PageIndexCollection
    {
    }

    [DataContract(Name = "ReportingData", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ReportingData
    {
    }

    [DataContract(Name = "RowIndexCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RowIndexCollection
    {
    }

    [CollectionDataContract(Name = "RuntimeFieldCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "RuntimeField")]
    public partial class RuntimeFieldCollection : List<RuntimeField>
    {
    }

    [DataContract(Name = "RuntimeFieldIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RuntimeFieldIdentity
    {
    }

    [CollectionDataContract(Name = "RuntimeFieldIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "RuntimeFieldIdentity")]
    public partial class RuntimeFieldIdentityCollection : List<RuntimeFieldIdentity>
    {
    }

    [DataContract(Name = "RuntimeTableField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class RuntimeTableField
    {
    }

    [DataContract(Name = "SplitDocumentInfoCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class SplitDocumentInfoCollection
    {
    }

    [DataContract(Name = "TableFieldIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class TableFieldIdentity
    {
    }

    [DataContract(Name = "ValidationResult", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ValidationResult
    {
    }
}
