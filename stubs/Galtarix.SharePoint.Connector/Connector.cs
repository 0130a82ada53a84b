// Stand-in for the SharePoint connector: a folder store on this machine (ConnectorConfig.StoreFolder) in place of the sites.
// A site is a folder <store>/<host>/<path> holding site.xml (users, content types with their columns, libraries); a library is
// the folder named after its title; folders, document sets and uploaded files are folders and files in it, each item's
// column values in "<name>.properties.xml" beside it.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;
using Galtarix.SharePoint.ConnectorInterface;
using Galtarix.TAPCommon.TAPEncryption;

namespace Galtarix.SharePoint.Connector
{
    /// <summary>
    /// Connect resolves the URL to the deepest site folder under a host folder (with "_port" added
    /// for a non-default port) and refuses the URL if any path segments are left over. It then
    /// matches a User element from that site or its parent sites by name, domain (an empty domain
    /// on either side matches), password or Windows flag, and claims type. Until Connect succeeds,
    /// every other call fails in ConnectedSite with UnauthorizedException, and Library creates a
    /// library's root folder the first time the library is named. CreateFolder and
    /// CreateDocumentSet return early when the folder already exists, before write access or column
    /// values are checked. UploadDocument checks the metadata and every part before copying any
    /// file, so a bad part throws with its DocumentPartIndex and nothing is written. Each copied
    /// file overwrites any file already there and gets its own properties file with a new Id, which
    /// GetDocumentCmisId later returns.
    /// </summary>
    public class Connector : IConnector
    {
        private const string SiteFile = "site.xml";
        private const string PropertiesSuffix = ".properties.xml";
        private const int MaxNameLength = 128;
        private const int MaxPathLength = 260;
        private static readonly char[] InvalidNameCharacters = { '\\', '/', ':', '*', '?', '"', '<', '>', '|', '#', '%', '~', '&', '{', '}' };
        private static readonly string[] BlockedExtensions = { ".exe", ".bat", ".cmd", ".com", ".dll", ".vbs", ".ps1" };

        private readonly AscentDataCrypto _crypto;
        private readonly ConnectorConfig _config;
        private string _siteFolder;
        private XElement _user;

        public Connector() : this(null, ConnectorConfigFactory.CreateConnectorConfig())
        {
        }

        public Connector(AscentDataCrypto crypto) : this(crypto, ConnectorConfigFactory.CreateConnectorConfig())
        {
        }

        public Connector(AscentDataCrypto crypto, ConnectorConfig config)
        {
            _crypto = crypto;
            _config = config;
        }

        public bool IsConnected => _user != null;
        public Uri SiteURL { get; private set; }
        public int LocaleId { get; set; }
        public bool UseWebDav { get; set; }

        #region Login

        /// <summary>
        /// Logs in to the site: user name and password come encrypted when the connector has a crypto object. Windows
        /// credentials log in as the current user; claimsType ("Claim", "Claim ADFS") must be the one the user signs in with.
        /// </summary>
        public void Connect(string username, string password, Uri siteUrl, string domain, bool windowsCredentials, string claimsType, CookieContainer cookies, bool forceLogin)
        {
            _user = null;
            string folder = SiteFolder(siteUrl, out string[] rest);
            if (folder == null || rest.Length > 0)
            {
                throw new ConnectionTargetException("No SharePoint site answers at " + siteUrl + ".", siteUrl.ToString());
            }
            if (windowsCredentials)
            {
                username = Environment.UserName;
                domain = Environment.UserDomainName;
            }
            else
            {
                username = Decrypt(username);
                password = Decrypt(password);
            }
            XElement user = SiteChain(folder).SelectMany(f => LoadSite(f).Elements("User")).FirstOrDefault(u =>
                string.Equals(Attr(u, "Name"), username, StringComparison.OrdinalIgnoreCase)
                && (string.IsNullOrEmpty(domain) || Attr(u, "Domain") == string.Empty || string.Equals(Attr(u, "Domain"), domain, StringComparison.OrdinalIgnoreCase))
                && (windowsCredentials ? Attr(u, "Windows") == "true" : Attr(u, "Password") == (password ?? string.Empty))
                && Attr(u, "Claims") == (claimsType ?? string.Empty));
            if (user == null)
            {
                throw new UnauthorizedException("401 Unauthorized: " + siteUrl + " refused the credentials.", siteUrl.ToString());
            }
            _user = user;
            _siteFolder = folder;
            SiteURL = Urls.WithSlash(siteUrl);
            RecentlyUsedPathList.Add(SiteURL.ToString());
        }

        void IConnector.Connect(string username, string password, Uri siteUrl, string domain, bool windowsCredentials, bool useClaims, CookieContainer cookies, bool forceLogin)
        {
            Connect(username, password, siteUrl, domain, windowsCredentials, useClaims ? "Claim" : null, cookies, forceLogin);
        }

        private string Decrypt(string value)
        {
            return _crypto == null || string.IsNullOrEmpty(value) ? value : _crypto.Decrypt(value);
        }

        public bool IsCmisAvailable()
        {
            return Attr(LoadSite(ConnectedSite()), "Cmis") == "true";
        }

        #endregion

        #region Store

        private static string Attr(XElement element, string name, string defaultValue = "")
        {
            return element?.Attribute(name)?.Value ?? defaultValue;
        }

        private static XElement LoadSite(string folder)
        {
            return XElement.Load(Path.Combine(folder, SiteFile));
        }

        private static bool IsSite(string folder)
        {
            return File.Exists(Path.Combine(folder, SiteFile));
        }

        private string ConnectedSite()
        {
            if (!IsConnected)
            {
                throw new UnauthorizedException("Not logged in to a SharePoint site.");
            }
            return _siteFolder;
        }

        /// <summary>
        /// The folder of the deepest site on the URL's path, and the path segments after it (library, folders).
        /// </summary>
        private string SiteFolder(Uri url, out string[] rest)
        {
            string[] segments = url.AbsolutePath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries).Select(Uri.UnescapeDataString).ToArray();
            string current = Path.Combine(_config.StoreFolder, url.IsDefaultPort ? url.Host : url.Host + "_" + url.Port);
            string site = IsSite(current) ? current : null;
            int used = 0;
            for (int i = 0; i < segments.Length && Directory.Exists(Path.Combine(current, segments[i])); i++)
            {
                current = Path.Combine(current, segments[i]);
                if (IsSite(current))
                {
                    site = current;
                    used = i + 1;
                }
            }
            rest = segments.Skip(used).ToArray();
            return site;
        }

        /// <summary>The site and the sites above it, which it takes users and content types from.</summary>
        private static IEnumerable<string> SiteChain(string folder)
        {
            for (string f = folder; f != null && IsSite(f); f = Path.GetDirectoryName(f))
            {
                yield return f;
            }
        }

        private class LibraryRef
        {
            public string SiteFolder;
            public XElement Element;
            public string Folder => Path.Combine(SiteFolder, Attr(Element, "Title"));
        }

        /// <summary>
        /// The library a URL names: ".../_lists/{id}/folder" by id, ".../Title/folder" by title; folderPath gets the rest.
        /// </summary>
        private LibraryRef Library(Uri url, out string folderPath)
        {
            ConnectedSite();
            string site = SiteFolder(url, out string[] rest);
            LibraryRef library = null;
            if (site != null && rest.Length > 1 && rest[0] == Urls.ListsSegment)
            {
                library = LibraryById(site, rest[1], false);
                rest = rest.Skip(2).ToArray();
            }
            else if (site != null && rest.Length > 0)
            {
                XElement element = LoadSite(site).Elements("Library").FirstOrDefault(l => string.Equals(Attr(l, "Title"), rest[0], StringComparison.OrdinalIgnoreCase));
                library = element == null ? null : new LibraryRef { SiteFolder = site, Element = element };
                rest = rest.Skip(1).ToArray();
            }
            if (library == null)
            {
                throw new ContainerNotFoundException("The library " + url + " does not exist.", url.ToString());
            }
            folderPath = string.Join("/", rest);
            // The library's root folder belongs to it from the start.
            Directory.CreateDirectory(library.Folder);
            return library;
        }

        private static LibraryRef LibraryById(string siteFolder, string id, bool withSubsites)
        {
            IEnumerable<string> sites = withSubsites ? Directory.GetFiles(siteFolder, SiteFile, SearchOption.AllDirectories).Select(Path.GetDirectoryName) : new[] { siteFolder };
            foreach (string site in sites)
            {
                XElement element = LoadSite(site).Elements("Library").FirstOrDefault(l => string.Equals(Attr(l, "Id"), id, StringComparison.OrdinalIgnoreCase));
                if (element != null)
                {
                    return new LibraryRef { SiteFolder = site, Element = element };
                }
            }
            return null;
        }

        private static IEnumerable<XElement> SiteContentTypes(string siteFolder)
        {
            return SiteChain(siteFolder).SelectMany(f => LoadSite(f).Elements("ContentType"));
        }

        private static IEnumerable<XElement> LibraryContentTypes(LibraryRef library)
        {
            List<XElement> siteTypes = SiteContentTypes(library.SiteFolder).ToList();
            return library.Element.Elements("ContentType").Select(r => siteTypes.FirstOrDefault(t => Attr(t, "Id") == Attr(r, "Id"))).Where(t => t != null);
        }

        private static BackendContentType ToContentType(XElement element)
        {
            var contentType = new BackendContentType(Attr(element, "Name"), Attr(element, "Id"));
            FillFields(contentType, element);
            return contentType;
        }

        private static void FillFields(BackendContentType contentType, XElement element)
        {
            contentType.Fields.Clear();
            contentType.Fields.AddRange(element.Elements("Field").Select(ToField));
        }

        private static IBackendField ToField(XElement f)
        {
            string name = Attr(f, "Name");
            return new BackendField(name, Attr(f, "Id", name), (IBackendField.TypeEnum)Enum.Parse(typeof(IBackendField.TypeEnum), Attr(f, "Type", "Text")), Attr(f, "DisplayName", name))
            {
                IsRequired = Attr(f, "Required") == "true",
                IsHidden = Attr(f, "Hidden") == "true",
                IsReadOnly = Attr(f, "ReadOnly") == "true"
            };
        }

        private static bool IsFolderType(XElement contentType) => Attr(contentType, "Id").StartsWith("0x0120", StringComparison.OrdinalIgnoreCase);
        private static bool IsDocumentType(XElement contentType) => Attr(contentType, "Id").StartsWith("0x0101", StringComparison.OrdinalIgnoreCase);

        #endregion

        #region Libraries, folders and content types

        public IBackendLibrary GetLibrary(Uri libraryUrl)
        {
            LibraryRef library = Library(libraryUrl, out _);
            var result = new BackendLibrary
            {
                Id = Attr(library.Element, "Id"),
                Name = Attr(library.Element, "Title"),
                ContainerType = IBackendContainer.TypeEnum.Library,
                BaseType = (BackendLibrary.LibraryBaseType)Enum.Parse(typeof(BackendLibrary.LibraryBaseType), Attr(library.Element, "BaseType", "DocumentLibrary")),
                Hidden = Attr(library.Element, "Hidden") == "true",
                Url = Urls.LibraryIdUrl(new Uri(libraryUrl, "/"), Attr(library.Element, "Id"))
            };
            foreach (IBackendField field in LibraryContentTypes(library).SelectMany(t => t.Elements("Field")).Select(ToField))
            {
                if (!result.Fields.Exists(f => f.Name == field.Name))
                {
                    result.Fields.Add(field);
                }
            }
            return result;
        }

        public IBackendContainer GetFolder(Uri siteUrl, string libraryId, string folderPath)
        {
            LibraryRef library = Library(Urls.LibraryIdUrl(siteUrl, libraryId), out _);
            string folder = Path.Combine(library.Folder, folderPath.Trim('/'));
            if (!Directory.Exists(folder))
            {
                throw new ContainerNotFoundException("The folder " + folderPath + " does not exist.", folderPath);
            }
            XElement properties = File.Exists(folder + PropertiesSuffix) ? XElement.Load(folder + PropertiesSuffix) : null;
            return new BackendContainer
            {
                Id = Attr(properties, "Id", folderPath),
                Name = Path.GetFileName(folder),
                ContainerType = Attr(properties, "ContentTypeId").StartsWith(BackendContentType.DocumentSetId) ? IBackendContainer.TypeEnum.DocumentSet : IBackendContainer.TypeEnum.Folder,
                Url = new Uri(Urls.LibraryIdUrl(siteUrl, libraryId), folderPath.Trim('/') + "/")
            };
        }

        public List<BackendContentType> GetFolderContentTypes(Uri libraryIdUrl)
        {
            return LibraryContentTypes(Library(libraryIdUrl, out _)).Where(IsFolderType).Select(ToContentType).ToList();
        }

        public List<BackendContentType> GetDocumentContentTypes(Uri libraryIdUrl)
        {
            return LibraryContentTypes(Library(libraryIdUrl, out _)).Where(IsDocumentType).Select(ToContentType).ToList();
        }

        /// <summary>The document types a document set allows (AllowedContentType children of its type), else all.</summary>
        public List<BackendContentType> GetAllowedDocumentContentTypes(Uri libraryUrl, BackendContentType documentSet)
        {
            return Allowed(LibraryContentTypes(Library(libraryUrl, out _)).ToList(), documentSet);
        }

        private static List<BackendContentType> Allowed(List<XElement> contentTypes, BackendContentType documentSet)
        {
            XElement set = contentTypes.FirstOrDefault(t => Attr(t, "Id") == documentSet.Id);
            List<string> allowed = set?.Elements("AllowedContentType").Select(a => Attr(a, "Id")).ToList() ?? new List<string>();
            return contentTypes.Where(t => IsDocumentType(t) && (allowed.Count == 0 || allowed.Contains(Attr(t, "Id")))).Select(ToContentType).ToList();
        }

        public void GetContentTypeFields(Uri libraryIdUrl, BackendContentType contentType)
        {
            XElement element = LibraryContentTypes(Library(libraryIdUrl, out _)).FirstOrDefault(t => Attr(t, "Id") == contentType.Id);
            if (element != null)
            {
                FillFields(contentType, element);
            }
        }

        public List<BackendContentType> GetSiteFolderContentTypes(Uri siteUrl)
        {
            return SiteContentTypes(SiteOf(siteUrl)).Where(IsFolderType).Select(ToContentType).ToList();
        }

        public List<BackendContentType> GetSiteDocumentContentTypes(Uri siteUrl)
        {
            return SiteContentTypes(SiteOf(siteUrl)).Where(IsDocumentType).Select(ToContentType).ToList();
        }

        public List<BackendContentType> GetSiteAllowedDocumentContentTypes(Uri siteUrl, BackendContentType documentSet)
        {
            return Allowed(SiteContentTypes(SiteOf(siteUrl)).ToList(), documentSet);
        }

        public void GetSiteContentTypeFields(Uri siteUrl, BackendContentType contentType)
        {
            XElement element = SiteContentTypes(SiteOf(siteUrl)).FirstOrDefault(t => Attr(t, "Id") == contentType.Id);
            if (element != null)
            {
                FillFields(contentType, element);
            }
        }

        /// <summary>The library's content type that is, or derives from (id prefix), the site content type.</summary>
        public BackendContentType GetContentTypeByParent(Uri libraryIdUrl, string parentContentTypeId)
        {
            List<XElement> types = LibraryContentTypes(Library(libraryIdUrl, out _)).ToList();
            XElement element = types.FirstOrDefault(t => Attr(t, "Id") == parentContentTypeId)
                ?? types.FirstOrDefault(t => Attr(t, "Id").StartsWith(parentContentTypeId, StringComparison.OrdinalIgnoreCase));
            if (element == null)
            {
                throw new ContainerNotFoundException("The library has no content type derived from " + parentContentTypeId + ".", parentContentTypeId);
            }
            return ToContentType(element);
        }

        private string SiteOf(Uri siteUrl)
        {
            ConnectedSite();
            string site = SiteFolder(siteUrl, out _);
            if (site == null)
            {
                throw new ConnectionTargetException("No SharePoint site answers at " + siteUrl + ".", siteUrl.ToString());
            }
            return site;
        }

        /// <summary>Sites, libraries and folders under a container, for the site tree.</summary>
        internal List<BackendContainer> GetChildren(Uri url, IBackendContainer.TypeEnum parentType)
        {
            var children = new List<BackendContainer>();
            if (parentType == IBackendContainer.TypeEnum.Site || parentType == IBackendContainer.TypeEnum.Subsite)
            {
                string site = SiteOf(url);
                foreach (string sub in Directory.GetDirectories(site).Where(IsSite).OrderBy(d => d))
                {
                    children.Add(new BackendContainer { Name = Attr(LoadSite(sub), "Title", Path.GetFileName(sub)), Id = Path.GetFileName(sub), ContainerType = IBackendContainer.TypeEnum.Subsite, Url = new Uri(Urls.WithSlash(url), Uri.EscapeDataString(Path.GetFileName(sub)) + "/") });
                }
                foreach (XElement library in LoadSite(site).Elements("Library"))
                {
                    children.Add(new BackendLibrary
                    {
                        Name = Attr(library, "Title"), Id = Attr(library, "Id"), ContainerType = IBackendContainer.TypeEnum.Library,
                        BaseType = (BackendLibrary.LibraryBaseType)Enum.Parse(typeof(BackendLibrary.LibraryBaseType), Attr(library, "BaseType", "DocumentLibrary")),
                        Hidden = Attr(library, "Hidden") == "true", Url = Urls.LibraryIdUrl(url, Attr(library, "Id"))
                    });
                }
            }
            else
            {
                LibraryRef library = Library(url, out string folderPath);
                string folder = Path.Combine(library.Folder, folderPath);
                if (Directory.Exists(folder))
                {
                    foreach (string sub in Directory.GetDirectories(folder).OrderBy(d => d))
                    {
                        children.Add(new BackendContainer { Name = Path.GetFileName(sub), Id = Path.GetFileName(sub), ContainerType = IBackendContainer.TypeEnum.Folder, Url = new Uri(Urls.WithSlash(url), Uri.EscapeDataString(Path.GetFileName(sub)) + "/") });
                    }
                }
            }
            return children;
        }

        #endregion

        #region Writing

        private void CheckWriteAccess(string item)
        {
            if (Attr(_user, "ReadOnly") == "true")
            {
                throw new AccessDeniedException("Access denied: " + Attr(_user, "Name") + " may not change " + item + ".", item);
            }
        }

        public void CreateFolder(Uri libraryIdUrl, Uri libraryUrl, string parentFolder, string folderName, string contentTypeName, List<IBackendField> metaData)
        {
            LibraryRef library = Library(libraryIdUrl, out _);
            XElement contentType = LibraryContentTypes(library).FirstOrDefault(t => IsFolderType(t) && Attr(t, "Name") == contentTypeName);
            if (contentType == null)
            {
                throw new CreateFolderException("The library has no folder content type " + contentTypeName + ".", contentTypeName);
            }
            CreateContainer(library, parentFolder, folderName, contentType, metaData);
        }

        public void CreateDocumentSet(Uri libraryIdUrl, Uri libraryUrl, string parentFolder, string name, string contentTypeId, List<IBackendField> metaData)
        {
            LibraryRef library = Library(libraryIdUrl, out _);
            XElement contentType = LibraryContentTypes(library).FirstOrDefault(t => Attr(t, "Id") == contentTypeId);
            if (contentType == null)
            {
                throw new CreateFolderException("The library has no document set content type " + contentTypeId + ".", contentTypeId);
            }
            CreateContainer(library, parentFolder, name, contentType, metaData);
        }

        /// <summary>Makes the folder (or document set) under the parent folder unless it is there; an existing one is reused as it is.</summary>
        private void CreateContainer(LibraryRef library, string parentFolder, string name, XElement contentType, List<IBackendField> metaData)
        {
            CheckName(name, n => new InvalidFolderNameException("The folder name " + n + " holds characters SharePoint does not allow.", n), n => new FolderNameOrPathTooLongException("The folder name " + n + " is too long.", n));
            string parent = Path.Combine(library.Folder, (parentFolder ?? string.Empty).Trim('/'));
            if (!Directory.Exists(parent))
            {
                throw new ContainerNotFoundException("The folder " + parentFolder + " does not exist.", parentFolder);
            }
            string folder = Path.Combine(parent, name);
            if (folder.Length > MaxPathLength)
            {
                throw new FolderNameOrPathTooLongException("The folder path " + folder + " is too long.", name);
            }
            if (Directory.Exists(folder))
            {
                return;
            }
            CheckWriteAccess(name);
            XElement properties = Properties(contentType, metaData, true);
            try
            {
                Directory.CreateDirectory(folder);
                properties.Save(folder + PropertiesSuffix);
            }
            catch (IOException ex)
            {
                throw new CreateFolderException("The folder " + name + " could not be created: " + ex.Message, name, ex);
            }
        }

        private static void CheckName(string name, Func<string, ConnectorException> invalid, Func<string, ConnectorException> tooLong)
        {
            if (string.IsNullOrWhiteSpace(name) || name.IndexOfAny(InvalidNameCharacters) >= 0 || name.StartsWith(".") || name.EndsWith("."))
            {
                throw invalid(name);
            }
            if (name.Length > MaxNameLength)
            {
                throw tooLong(name);
            }
        }

        /// <summary>
        /// The item's properties: its content type and the column values, checked against the content type's columns
        /// (required columns present, values of the column's type in the connector's locale).
        /// </summary>
        private XElement Properties(XElement contentType, List<IBackendField> metaData, bool isFolder)
        {
            List<IBackendField> columns = contentType.Elements("Field").Select(ToField).ToList();
            var properties = new XElement("Properties", new XAttribute("Id", Guid.NewGuid().ToString()), new XAttribute("ContentTypeId", Attr(contentType, "Id")), new XAttribute("ContentType", Attr(contentType, "Name")));
            foreach (IBackendField column in columns.Where(c => c.IsRequired && !c.IsReadOnly && c.Name != "FileLeafRef"))
            {
                if (!metaData.Exists(f => f.Name == column.Name && !string.IsNullOrEmpty(f.ValueString)))
                {
                    throw new RequiredMetadataMissingException("The required column " + column.DisplayName + " has no value.", column.DisplayName);
                }
            }
            CultureInfo culture = LocaleId == 0 ? CultureInfo.CurrentCulture : new CultureInfo(LocaleId);
            foreach (IBackendField field in metaData)
            {
                IBackendField column = columns.FirstOrDefault(c => c.Name == field.Name);
                if (column == null)
                {
                    throw new MetadataFormatException("The content type " + Attr(contentType, "Name") + " has no column " + field.Name + ".", field.Name);
                }
                if (!column.IsSupportedForUpload)
                {
                    throw new FieldTypeNotSupportedException("The column " + column.DisplayName + " of type " + column.Type + " cannot be written.", column.DisplayName);
                }
                properties.Add(new XElement("Field", new XAttribute("Name", field.Name), new XAttribute("Value", Format(column, field.ValueString, culture))));
            }
            return properties;
        }

        private static string Format(IBackendField column, string value, CultureInfo culture)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }
            bool ok = true;
            switch (column.Type)
            {
                case IBackendField.TypeEnum.Number:
                case IBackendField.TypeEnum.Currency:
                    ok = decimal.TryParse(value, NumberStyles.Number, culture, out decimal number);
                    value = number.ToString(CultureInfo.InvariantCulture);
                    break;
                case IBackendField.TypeEnum.Integer:
                    ok = int.TryParse(value, NumberStyles.Integer, culture, out int integer);
                    value = integer.ToString(CultureInfo.InvariantCulture);
                    break;
                case IBackendField.TypeEnum.DateTime:
                    ok = DateTime.TryParse(value, culture, DateTimeStyles.None, out DateTime date);
                    value = date.ToString("s", CultureInfo.InvariantCulture);
                    break;
                case IBackendField.TypeEnum.Boolean:
                    string v = value.Trim().ToLowerInvariant();
                    ok = new[] { "true", "false", "1", "0", "yes", "no" }.Contains(v);
                    value = (v == "true" || v == "1" || v == "yes") ? "1" : "0";
                    break;
            }
            if (!ok)
            {
                throw new MetadataFormatException("The value " + value + " does not fit the column " + column.DisplayName + " (" + column.Type + ").", column.DisplayName);
            }
            return value;
        }

        /// <summary>
        /// Uploads each part of the document into its folder with the document's content type and column values; returns
        /// the URL of the first part.
        /// </summary>
        public string UploadDocument(IBackendDocument document)
        {
            SharePointLocation location = document.DocumentLocation;
            LibraryRef library = string.IsNullOrEmpty(location.LibraryId)
                ? Library(new Uri(Urls.WithSlash(location.TargetUrl), Uri.EscapeDataString(location.LibraryDisplayName)), out _)
                : Library(location.LibraryIdUrl, out _);
            string folderPath = (location.FolderNames ?? string.Empty).Trim('/');
            string folder = Path.Combine(library.Folder, folderPath);
            if (!Directory.Exists(folder))
            {
                throw new DestinationException("The destination folder " + folderPath + " does not exist.", folderPath);
            }
            XElement contentType = LibraryContentTypes(library).FirstOrDefault(t => IsDocumentType(t) && Attr(t, "Id") == document.BackendContentType.Id);
            if (contentType == null)
            {
                throw new UploadException("The library " + Attr(library.Element, "Title") + " has no content type " + document.BackendContentType.Name + ".", document.BackendContentType.Name);
            }
            XElement properties = Properties(contentType, document.MetaData, false);
            CheckWriteAccess(folderPath);
            for (int i = 0; i < document.DocumentParts.Count; i++)
            {
                BackendDocumentPart part = document.DocumentParts[i];
                CheckName(part.Name, n => new InvalidFilenameException("The file name " + n + " holds characters SharePoint does not allow.", n) { DocumentPartIndex = i },
                                     n => new FilenameTooLongException("The file name " + n + " is too long.", n) { DocumentPartIndex = i });
                if (BlockedExtensions.Contains(Path.GetExtension(part.Name).ToLowerInvariant()))
                {
                    throw new FileBlockedException("Files of type " + Path.GetExtension(part.Name) + " are blocked.", part.Name) { DocumentPartIndex = i };
                }
                if (part.SourcePath == null || !File.Exists(part.SourcePath))
                {
                    throw new DocumentPartException("The file " + part.SourcePath + " to upload does not exist.", part.Name) { DocumentPartIndex = i };
                }
            }
            string firstUrl = null;
            foreach (BackendDocumentPart part in document.DocumentParts)
            {
                string target = Path.Combine(folder, part.Name);
                try
                {
                    File.Copy(part.SourcePath, target, true);
                    var saved = new XElement(properties);
                    saved.SetAttributeValue("Id", Guid.NewGuid().ToString());
                    saved.Save(target + PropertiesSuffix);
                }
                catch (IOException ex)
                {
                    throw new UploadException("The file " + part.Name + " could not be uploaded: " + ex.Message, part.Name, ex);
                }
                string url = new Uri(Urls.LibraryIdUrl(location.TargetUrl, Attr(library.Element, "Id")), string.Join("/", (folderPath.Length == 0 ? new string[0] : folderPath.Split('/')).Concat(new[] { part.Name }).Select(Uri.EscapeDataString))).ToString();
                firstUrl = firstUrl ?? url;
            }
            return firstUrl;
        }

        /// <summary>The CMIS object id the item got when it was uploaded; relativeUrl is its path in the library.</summary>
        public string GetDocumentCmisId(string libraryId, string relativeUrl)
        {
            LibraryRef library = LibraryById(ConnectedSite(), libraryId, true);
            string file = library == null ? null : Path.Combine(library.Folder, Uri.UnescapeDataString(relativeUrl).Trim('/')) + PropertiesSuffix;
            if (file == null || !File.Exists(file))
            {
                throw new ContainerNotFoundException("The document " + relativeUrl + " does not exist.", relativeUrl);
            }
            return Attr(XElement.Load(file), "Id");
        }

        #endregion

        /// <summary>
        /// The list's items whose match column equals each value: one table per value, named after it, with the select columns.
        /// </summary>
        public DataSet GetListItems(Uri siteUrl, string listId, IBackendField matchField, string[] values, List<IBackendField> selectFields, int rowLimit, string viewName, bool recursive)
        {
            LibraryRef list = LibraryById(SiteOf(siteUrl), listId, false);
            if (list == null)
            {
                throw new ContainerNotFoundException("The list " + listId + " does not exist.", listId);
            }
            List<XElement> items = Directory.Exists(list.Folder)
                ? Directory.GetFiles(list.Folder, "*" + PropertiesSuffix, recursive ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly).OrderBy(f => f).Select(XElement.Load).ToList()
                : new List<XElement>();
            string ValueOf(XElement item, string name) => Attr(item.Elements("Field").FirstOrDefault(f => Attr(f, "Name") == name), "Value", null);
            var result = new DataSet();
            foreach (string value in values)
            {
                DataTable table = result.Tables.Add(value);
                foreach (IBackendField field in selectFields)
                {
                    table.Columns.Add(field.Name);
                }
                foreach (XElement item in items.Where(i => string.Equals(ValueOf(i, matchField.Name), value, StringComparison.OrdinalIgnoreCase)).Take(rowLimit))
                {
                    table.Rows.Add(selectFields.Select(f => (object)ValueOf(item, f.Name) ?? DBNull.Value).ToArray());
                }
            }
            return result;
        }
    }
}
