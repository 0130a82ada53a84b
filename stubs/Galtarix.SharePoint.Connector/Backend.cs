// Stand-in for the SharePoint connector's back-end objects, locations, settings and exceptions.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Runtime.Serialization;
using Galtarix.SharePoint.ConnectorInterface;

namespace Galtarix.SharePoint.Connector
{
    [DataContract]
    public class BackendField : IBackendField
    {
        public BackendField(string name, string id, IBackendField.TypeEnum type, string displayName)
        {
            Name = name;
            Id = id;
            Type = type;
            DisplayName = displayName;
        }

        [DataMember] public string Name { get; set; }
        [DataMember] public string Id { get; set; }
        [DataMember] public string DisplayName { get; set; }
        [DataMember] public IBackendField.TypeEnum Type { get; set; }
        [DataMember] public bool IsRequired { get; set; }
        [DataMember] public bool IsHidden { get; set; }
        [DataMember] public bool IsReadOnly { get; set; }
        public bool IsSupportedForUpload => Type != IBackendField.TypeEnum.Computed && Type != IBackendField.TypeEnum.Unsupported;
        [DataMember] public string ValueString { get; set; }
        [DataMember] public string ValidationData { get; set; }
    }

    [DataContract]
    [KnownType(typeof(BackendField))]
    public class BackendContainer : IBackendContainer
    {
        [DataMember] public string Id { get; set; }
        [DataMember] public string Name { get; set; }
        [DataMember] public IBackendContainer.TypeEnum ContainerType { get; set; }
        /// <summary>The URL of the container (site, library root or folder).</summary>
        public Uri Url { get; set; }
    }

    [DataContract]
    [KnownType(typeof(BackendField))]
    public class BackendLibrary : BackendContainer, IBackendLibrary
    {
        public enum LibraryBaseType
        {
            GenericList = 0,
            DocumentLibrary = 1
        }

        [DataMember] public LibraryBaseType BaseType { get; set; }
        [DataMember] public bool Hidden { get; set; }
        [DataMember] public List<IBackendField> Fields { get; set; } = new List<IBackendField>();
    }

    public class BackendDocumentPart
    {
        public string Name { get; set; }
        public string SourcePath { get; set; }
    }

    public class BackendDocument : IBackendDocument
    {
        public SharePointLocation DocumentLocation { get; set; }
        public BackendContentType BackendContentType { get; set; }
        public List<BackendDocumentPart> DocumentParts { get; } = new List<BackendDocumentPart>();
        public List<IBackendField> MetaData { get; } = new List<IBackendField>();
    }

    /// <summary>
    /// A place in a site: the site or subsite URL, the library (by id and name) and the folder path in it.
    /// </summary>
    public class SharePointLocation
    {
        public Uri TargetUrl { get; set; }
        public string LibraryId { get; set; }
        public string LibraryDisplayName { get; set; }
        public string FolderNames { get; set; }

        public Uri LibraryIdUrl => Urls.LibraryIdUrl(TargetUrl, LibraryId);
    }

    /// <summary>
    /// The release destination: site, subsite (relative to the site), library and folder path, fixed or dynamic.
    /// </summary>
    public class DestinationData
    {
        public Uri SiteUrl { get; set; }
        public string Subsite { get; set; } = string.Empty;
        public string LibraryId { get; set; } = string.Empty;
        public string LibraryDisplayName { get; set; } = string.Empty;
        public string Folder { get; set; } = string.Empty;
        public bool IsDestinationDynamic { get; set; }

        public Uri SubsiteUrl
        {
            get
            {
                string subsite = (Subsite ?? string.Empty).Trim('/', ' ');
                return subsite.Length == 0 ? SiteUrl : new Uri(Urls.WithSlash(SiteUrl), subsite + "/");
            }
        }

        public Uri LibraryUrl => new Uri(Urls.WithSlash(SubsiteUrl), Uri.EscapeDataString(LibraryDisplayName ?? string.Empty));
        public Uri LibraryIdUrl => Urls.LibraryIdUrl(SubsiteUrl, LibraryId);
        public Uri FolderIdUrl => string.IsNullOrEmpty(Folder) ? LibraryIdUrl : new Uri(LibraryIdUrl, Folder.Trim('/') + "/");
    }

    internal static class Urls
    {
        /// <summary>The path segment that marks a library addressed by its id.</summary>
        public const string ListsSegment = "_lists";

        public static Uri WithSlash(Uri url)
        {
            string s = url.ToString();
            return s.EndsWith("/") ? url : new Uri(s + "/");
        }

        public static Uri LibraryIdUrl(Uri siteUrl, string libraryId)
        {
            return new Uri(WithSlash(siteUrl), ListsSegment + "/" + libraryId + "/");
        }
    }

    public class ConnectorConfig
    {
        /// <summary>The folder of this machine that holds the sites (one folder per host, then per path).</summary>
        public string StoreFolder { get; set; }
        public int ItemLimit { get; set; }
        public bool WriteRepositoryId { get; set; }
    }

    /// <summary>Reads the settings from the library's own configuration file (Galtarix.SharePoint.Connector.dll.config).</summary>
    public static class ConnectorConfigFactory
    {
        public static ConnectorConfig CreateConnectorConfig()
        {
            KeyValueConfigurationCollection settings = null;
            try
            {
                settings = ConfigurationManager.OpenExeConfiguration(typeof(ConnectorConfigFactory).Assembly.Location).AppSettings.Settings;
            }
            catch (ConfigurationErrorsException)
            {
            }
            string Read(string key, string defaultValue) => settings?[key]?.Value ?? defaultValue;
            return new ConnectorConfig
            {
                StoreFolder = Read("StoreFolder", "/var/tmp/galtarix/SharePoint"),
                ItemLimit = int.Parse(Read("ItemLimit", "1000")),
                WriteRepositoryId = bool.Parse(Read("WriteRepositoryId", "true"))
            };
        }
    }

    /// <summary>Site addresses used lately, offered again on the login; a changed login drops its address.</summary>
    public static class RecentlyUsedPathList
    {
        private static readonly List<string> _paths = new List<string>();

        public static IList<string> Paths => _paths.AsReadOnly();

        public static void Add(string path)
        {
            Remove(path);
            _paths.Insert(0, path);
        }

        public static void Remove(string path)
        {
            _paths.RemoveAll(p => string.Equals(p, path, StringComparison.OrdinalIgnoreCase));
        }
    }

    /// <summary>Base of the connector's errors: Details for the log, the item and document part concerned.</summary>
    [Serializable]
    public class ConnectorException : Exception
    {
        public ConnectorException(string message, string offendingItemName = null, Exception innerException = null) : base(message, innerException)
        {
            OffendingItemName = offendingItemName;
        }

        public string OffendingItemName { get; }
        public int DocumentPartIndex { get; set; }
        public string Details => OffendingItemName == null ? ToString() : OffendingItemName + ": " + ToString();
    }

    [Serializable] public class UnauthorizedException : ConnectorException { public UnauthorizedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class AccessDeniedException : ConnectorException { public AccessDeniedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class ConnectionTargetException : ConnectorException { public ConnectionTargetException(string m, string item = null, Exception inner = null) : base(m, item, inner) { } }
    [Serializable] public class ConnectionLostExcepton : ConnectorException { public ConnectionLostExcepton(string m, string item = null) : base(m, item) { } }
    [Serializable] public class MetadataFormatException : ConnectorException { public MetadataFormatException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class InvalidFilenameException : ConnectorException { public InvalidFilenameException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class InvalidFolderNameException : ConnectorException { public InvalidFolderNameException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class FilenameTooLongException : ConnectorException { public FilenameTooLongException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class FolderNameOrPathTooLongException : ConnectorException { public FolderNameOrPathTooLongException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class FieldTypeNotSupportedException : ConnectorException { public FieldTypeNotSupportedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class DestinationException : ConnectorException { public DestinationException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class DocumentLockedException : ConnectorException { public DocumentLockedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class RequiredMetadataMissingException : ConnectorException { public RequiredMetadataMissingException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class FileBlockedException : ConnectorException { public FileBlockedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class CheckinFailedException : ConnectorException { public CheckinFailedException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class DocumentPartException : ConnectorException { public DocumentPartException(string m, string item = null, Exception inner = null) : base(m, item, inner) { } }
    [Serializable] public class UploadException : ConnectorException { public UploadException(string m, string item = null, Exception inner = null) : base(m, item, inner) { } }
    [Serializable] public class ContainerNotFoundException : ConnectorException { public ContainerNotFoundException(string m, string item = null) : base(m, item) { } }
    [Serializable] public class CreateFolderException : ConnectorException { public CreateFolderException(string m, string item = null, Exception inner = null) : base(m, item, inner) { } }
}
