// Data contracts of the CaptureConfigurationService proxy that its operations and classes name but the generated files do not hold.
namespace Galtarix.Connector.TotalAgility.CaptureConfigurationService
{
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Runtime.Serialization;

    [DataContract(Name = "CaptureField", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CaptureField : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// It has no DataMember, so DataContractSerializer never writes it as an element of
        /// CaptureField. The NonSerialized mark also keeps it out of runtime serialization that
        /// goes through formatters.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// When reading, DataContractSerializer stores here any element the contract does not name,
        /// and writes it out again on the next serialization. A CaptureField sent back to the
        /// service therefore keeps data it was not built to hold, instead of dropping it.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// IsRequired makes deserialization throw a SerializationException when this element is
        /// absent. Members with no Order come before ordered ones, so the wire order is Identity,
        /// DisplayName, FieldType. The type is the CaptureDocumentService proxy's FieldIdentity, so
        /// both proxies share that class.
        /// </summary>
        [DataMember(IsRequired = true)]
        public Galtarix.Connector.TotalAgility.CaptureDocumentService.FieldIdentity Identity { get; set; }

        /// <summary>
        /// Required on read only. On write, a null DisplayName is still sent as an element marked
        /// nil rather than left out.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public string DisplayName { get; set; }

        /// <summary>
        /// Carried as xs:short, so a value outside -32768 to 32767 in a response fails
        /// deserialization instead of wrapping.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public short FieldType { get; set; }

        /// <summary>
        /// Lets binding code watch the object. Subscribers get notifications only through
        /// RaisePropertyChanged, with the member name it is given.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Protected, so only this type and types derived from it can raise the event.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            // The null-conditional call reads the delegate once. A handler removed by another
            // thread between the check and the call therefore cannot cause a
            // NullReferenceException, and with no subscribers the call does nothing.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "CaptureFieldCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "CaptureField")]
    public partial class CaptureFieldCollection : List<CaptureField>
    {
    }

    [DataContract(Name = "CaptureForms", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class CaptureForms
    {
    }

    [DataContract(Name = "ClassificationGroup", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ClassificationGroup : IExtensibleDataObject, INotifyPropertyChanged
    {
        /// <summary>
        /// Unknown XML read into this group is kept per instance. Copying Identity and
        /// DocumentGroups into a new ClassificationGroup leaves it behind, so a later
        /// SaveClassificationGroup call would not send it.
        /// </summary>
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        /// <summary>
        /// Setting this to null before sending drops every unknown element read earlier.
        /// </summary>
        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Identity is read first. A payload without it fails deserialization of the whole group,
        /// not just this member.
        /// </summary>
        [DataMember(IsRequired = true)]
        public ClassificationGroupIdentity Identity { get; set; }

        /// <summary>
        /// Each entry is a full DocumentGroupIdentity with Id, Name and Version. An empty list is
        /// written as an empty element, and a null list as a nil element.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public DocumentGroupIdentityCollection DocumentGroups { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ClassificationGroupFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ClassificationGroupFilter : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// The filter's only member, so a ClassificationGroupFilter passed to
        /// GetClassificationGroups carries just a category. Its type is the CategoryService proxy's
        /// CategoryIdentity, the same class GetFieldFormatters takes.
        /// </summary>
        [DataMember(IsRequired = true)]
        public Galtarix.Connector.TotalAgility.CategoryService.CategoryIdentity Category { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "ClassificationGroupSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ClassificationGroupSummary : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// A summary carries only the identity. GetClassificationGroups returns a
        /// ClassificationGroupSummaryCollection of these, and GetClassificationGroup takes one such
        /// identity to fetch the full group.
        /// </summary>
        [DataMember(IsRequired = true)]
        public ClassificationGroupIdentity Identity { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "ClassificationGroupSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "ClassificationGroupSummary")]
    public partial class ClassificationGroupSummaryCollection : List<ClassificationGroupSummary>
    {
    }

    [DataContract(Name = "DocumentGroup", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentGroup : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Its type matches what GetDocumentGroupIdentity returns for a document type, so that
        /// result can be used to look up or compare this group.
        /// </summary>
        [DataMember(IsRequired = true)]
        public DocumentGroupIdentity Identity { get; set; }

        /// <summary>
        /// Holds full DocumentType objects rather than identities. A DocumentGroup therefore nests
        /// group, then document types, then field groups, then CaptureField entries, and
        /// serializing one writes the whole tree.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public DocumentTypeCollection DocumentTypes { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "DocumentGroupFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentGroupFilter
    {
    }

    [DataContract(Name = "DocumentGroupIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentGroupIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Id, Name and Version together make up the identity. DocumentTypeIdentity has the same
        /// three members in the same order.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        /// <summary>
        /// A double, the same type as the entries GetDocumentGroupVersions returns. Values such as
        /// 1.1 are not exact in binary, so equality tests on versions hold only when both sides
        /// carry the same bits. A Version left at 0 is still written as 0.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public double Version { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Same null-safe pattern as the other contracts. The propertyName string is passed through
        /// unchecked, so a misspelt name reaches subscribers as given.
        /// </summary>
        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "DocumentGroupIdentityCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentGroupIdentity")]
    public partial class DocumentGroupIdentityCollection : List<DocumentGroupIdentity>
    {
    }

    [DataContract(Name = "DocumentGroupSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentGroupSummaryCollection
    {
    }

    [DataContract(Name = "DocumentType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentType : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Required, and read before FieldGroups. This is the value that GetDocumentType,
        /// GetDocumentTypeAsXml and the field lookups take as their key.
        /// </summary>
        [DataMember(IsRequired = true)]
        public DocumentTypeIdentity Identity { get; set; }

        /// <summary>
        /// Each FieldGroup holds its own CaptureField list, so a DocumentType carries its whole
        /// field layout in one message.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public FieldGroupCollection FieldGroups { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "DocumentTypeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "DocumentType")]
    public partial class DocumentTypeCollection : List<DocumentType>
    {
    }

    [DataContract(Name = "DocumentTypeIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypeIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// On read, all three members must be present. On write, each is always emitted, with null
        /// strings as nil elements.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        /// <summary>
        /// Shares the double type with GetDocumentGroupVersions' results, so the same caution about
        /// exact equality applies when matching document type versions.
        /// </summary>
        [DataMember(IsRequired = true, Order = 2)]
        public double Version { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "DocumentTypeXml", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class DocumentTypeXml
    {
    }

    [DataContract(Name = "FieldAttributeCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldAttributeCollection
    {
    }

    [DataContract(Name = "FieldFormatterIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldFormatterIdentity
    {
    }

    [DataContract(Name = "FieldGroup", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldGroup : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Identifies the group inside its DocumentType. GetDocumentTypeFields and
        /// GetFolderTypeFields take this identity type to select one group's fields.
        /// </summary>
        [DataMember(IsRequired = true)]
        public FieldGroupIdentity Identity { get; set; }

        /// <summary>
        /// The fields in wire order as the service sends them. The list is a plain List, so callers
        /// may reorder or change it before it is serialized again.
        /// </summary>
        [DataMember(IsRequired = true, Order = 1)]
        public CaptureFieldCollection Fields { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [CollectionDataContract(Name = "FieldGroupCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FieldGroup")]
    public partial class FieldGroupCollection : List<FieldGroup>
    {
    }

    [DataContract(Name = "FieldGroupIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldGroupIdentity : IExtensibleDataObject, INotifyPropertyChanged
    {
        [System.NonSerialized]
        private ExtensionDataObject extensionDataField;

        public ExtensionDataObject ExtensionData { get { return extensionDataField; } set { extensionDataField = value; } }

        /// <summary>
        /// Unlike the document type and document group identities, a field group identity has only
        /// Id and Name, with no Version.
        /// </summary>
        [DataMember(IsRequired = true)]
        public string Id { get; set; }

        [DataMember(IsRequired = true, Order = 1)]
        public string Name { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    [DataContract(Name = "FieldGroupSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldGroupSummaryCollection
    {
    }

    [DataContract(Name = "FieldSummary", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FieldSummary
    {
    }

    [CollectionDataContract(Name = "FieldSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FieldSummary")]
    public partial class FieldSummaryCollection : List<FieldSummary>
    {
    }

    [DataContract(Name = "FolderType", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderType
    {
    }

    [DataContract(Name = "FolderTypeFilter", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderTypeFilter
    {
    }

    [DataContract(Name = "FolderTypeIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderTypeIdentity
    {
    }

    [DataContract(Name = "FolderTypeSummaryCollection", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FolderTypeSummaryCollection
    {
    }

    [DataContract(Name = "FuzzyDatabase", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class FuzzyDatabase
    {
    }

    [CollectionDataContract(Name = "FuzzyDatabaseCollection", Namespace = "http://www.galtarix.com/agility/services/sdk", ItemName = "FuzzyDatabase")]
    public partial class FuzzyDatabaseCollection : List<FuzzyDatabase>
    {
    }

    [DataContract(Name = "ScanVrsProfileIdentity", Namespace = "http://www.galtarix.com/agility/services/sdk")]
    public partial class ScanVrsProfileIdentity
    {
    }
}
