// Stand-in for the SharePoint connector's interface namespace: the connector contract and the back-end objects 024 and 027 use.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net;
using System.Runtime.Serialization;

namespace Galtarix.SharePoint.ConnectorInterface
{
    /// <summary>A column of a content type or list; ValueString carries the value to write or match.</summary>
    public interface IBackendField
    {
        string Name { get; }
        string Id { get; }
        string DisplayName { get; }
        TypeEnum Type { get; }
        bool IsRequired { get; }
        bool IsHidden { get; }
        bool IsReadOnly { get; }
        bool IsSupportedForUpload { get; }
        string ValueString { get; set; }
        string ValidationData { get; set; }

        public enum TypeEnum
        {
            Text, Note, Number, Integer, Currency, DateTime, Boolean, Choice, MultiChoice, URL, File, Computed, Unsupported
        }
    }

    /// <summary>A site, library or folder.</summary>
    public interface IBackendContainer
    {
        string Id { get; }
        string Name { get; }
        TypeEnum ContainerType { get; }

        [Flags]
        public enum TypeEnum
        {
            Site = 1, Subsite = 2, Library = 4, Folder = 8, DocumentSet = 16,
            LIB = Library
        }
    }

    public interface IBackendLibrary : IBackendContainer
    {
        List<IBackendField> Fields { get; }
    }

    /// <summary>A document to upload: where, as which content type, its files and its column values.</summary>
    public interface IBackendDocument
    {
        Connector.SharePointLocation DocumentLocation { get; set; }
        BackendContentType BackendContentType { get; set; }
        List<Connector.BackendDocumentPart> DocumentParts { get; }
        List<IBackendField> MetaData { get; }
    }

    /// <summary>A content type: document types have ids under 0x0101, folder types under 0x0120, document sets under 0x0120D520.</summary>
    [DataContract]
    public class BackendContentType
    {
        public const string DocumentSetId = "0x0120D520";

        public BackendContentType(string name, string id)
        {
            Name = name;
            Id = id;
        }

        [DataMember] public string Name { get; set; }
        [DataMember] public string Id { get; set; }
        public List<IBackendField> Fields { get; } = new List<IBackendField>();

        public bool IsDocumentSet()
        {
            return Id != null && Id.StartsWith(DocumentSetId, StringComparison.OrdinalIgnoreCase);
        }

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>The connector: a session with one site, and the content, folders and uploads under it.</summary>
    public interface IConnector
    {
        bool IsConnected { get; }
        Uri SiteURL { get; }
        int LocaleId { get; set; }
        bool UseWebDav { get; set; }

        void Connect(string username, string password, Uri siteUrl, string domain, bool windowsCredentials, bool useClaims, CookieContainer cookies, bool forceLogin);
        bool IsCmisAvailable();

        IBackendLibrary GetLibrary(Uri libraryUrl);
        IBackendContainer GetFolder(Uri siteUrl, string libraryId, string folderPath);
        List<BackendContentType> GetFolderContentTypes(Uri libraryIdUrl);
        List<BackendContentType> GetDocumentContentTypes(Uri libraryIdUrl);
        List<BackendContentType> GetAllowedDocumentContentTypes(Uri libraryUrl, BackendContentType documentSet);
        void GetContentTypeFields(Uri libraryIdUrl, BackendContentType contentType);
        List<BackendContentType> GetSiteFolderContentTypes(Uri siteUrl);
        List<BackendContentType> GetSiteDocumentContentTypes(Uri siteUrl);
        List<BackendContentType> GetSiteAllowedDocumentContentTypes(Uri siteUrl, BackendContentType documentSet);
        void GetSiteContentTypeFields(Uri siteUrl, BackendContentType contentType);
        BackendContentType GetContentTypeByParent(Uri libraryIdUrl, string parentContentTypeId);

        void CreateFolder(Uri libraryIdUrl, Uri libraryUrl, string parentFolder, string folderName, string contentTypeName, List<IBackendField> metaData);
        void CreateDocumentSet(Uri libraryIdUrl, Uri libraryUrl, string parentFolder, string name, string contentTypeId, List<IBackendField> metaData);
        string UploadDocument(IBackendDocument document);
        string GetDocumentCmisId(string libraryId, string relativeUrl);

        DataSet GetListItems(Uri siteUrl, string listId, IBackendField matchField, string[] values, List<IBackendField> selectFields, int rowLimit, string viewName, bool recursive);
    }
}
