/*
 * Keeps connector settings as string custom properties on a setup or release data object, and
 * converts them to and from a ConfigurationData along with five lists of field links. A
 * constructor picks one adapter and copies its custom properties into a dictionary. Load reads
 * typed values from that dictionary with defaults and converts version 1 layouts. Save writes
 * typed values back, then Apply rewrites all custom properties and ApplyData rewrites the links
 * before the setup adapter applies them. Link lists are loaded lazily from a shared cache, edited
 * in memory, and written only after they were loaded.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Logger = Galtarix.Connector.TotalAgility.Diagnostics.Logger;
using Galtarix.Connector.TotalAgility.Extensions;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.Connector.TotalAgility.ServiceClient;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPLib;

#endregion

namespace Galtarix.Connector.TotalAgility.Configuration
{
    /// <summary>
    /// Wraps automatically stored settings.
    /// Provides convenient way to edit these settings
    /// without changing script.
    /// </summary>
    public class ScriptDataStorage : IScriptDataStorage, IDisposable
    {
        /// <summary>
        /// Current version of the connector configuration format
        /// </summary>
        public const int CurrentConfigVersionNum = 2;

        /// <summary>
        /// Each key is the name of a custom property stored on the setup data; renaming a constant
        /// stops Load from finding values already stored under the old name, which then fall back
        /// to their defaults.
        /// </summary>
        public const string ConfigVersionKey = "Version";
        public const string UrlKey = "URL";
        public const string UserNameKey = "UserName";
        public const string UserPasswordKey = "UserPassword";

        /// <summary>
        /// Stored as "True" or "False"; Load reads a missing or unparsable value as true.
        /// </summary>
        public const string WebServiceAuthTypeKey = "WebServiceAuthType";
        public const string WebServiceAuthUsernameKey = "WebServiceAuthUsername";
        public const string WebServiceAuthPasswordKey = "WebServiceAuthPassword";

        public const string ProcessKey = "Process";
        public const string ProcessNameKey = "ProcessName";
        public const string ProcessVersionKey = "ProcessVersion";
        /// <summary>
        /// Read twice: as the export-images switch, and for version 1 configurations also as the
        /// source of the export-to-folder switch; both default to true when absent.
        /// </summary>
        public const string ExportImagesKey = "ExportDocumentImages";
        public const string ExportImagesToFolderKey = "ExportImagesToFolder";
        public const string ExportDataTypeKey = "ExportDataType";
        public const string FileNamingTypeKey = "FileNamingType";
        public const string LeadingZerosKey = "LeadingZeros";
        public const string CustomFileNameKey = "CustomFileName";
        public const string DuplicateNameHandlingKey = "DuplicateNameHandling";
        public const string RepositoryDocumentIDDestination = "RepositoryDocumentID_Destination";

        public const string CreateTADocumentKey = "CreateTADocument";
        public const string TAClassificationGroupKey = "TAClassificationGroup";
        public const string TAExtractionGroupKey = "TAExtractionGroup";
        public const string TADocumentTypeKey = "TADocumentType";
        public const string TAJobTypeKey = "TAJobType";
        public const string TADocumentCategoryIdKey = "TADocumentCategoryId";
        public const string TADocumentCategoryNameKey = "TADocumentCategoryName";

        public const string TACaseRefKey = "TACaseRef";

        private static readonly Logger Logger = Logger.GetAssemblyLogger<ScriptDataStorage>();

        /// <summary>
        /// Working copy of all custom properties, keyed by exact property name; Load reads from it
        /// and Save writes to it, and only Apply pushes it back to the setup data.
        /// </summary>
        private readonly Dictionary<string, string> _customProperties = new Dictionary<string, string>();
        /// <summary>
        /// Plain field names passed to DeleteField that matched at least one link, each recorded
        /// once, exposed through DeletedFields.
        /// </summary>
        private readonly List<string> _removedFields = new List<string>();
        /// <summary>
        /// Cache of every link read from the adapter on the first ReadFields call; the five typed
        /// lists are filtered from it and it is never re-read afterwards.
        /// </summary>
        private IList<FieldsLink> _allLinks;
        private IList<FieldsLink> _caseRefLinks;
        private IList<FieldsLink> _documentFieldsLinks;
        private IList<FieldsLink> _fieldsLinks;
        private IList<FieldsLink> _imageNameFields;
        /// <summary>
        /// Set by InitLinks after the five lists are loaded; InitLinks then returns at once, and
        /// SaveLinksData writes links only when it is true.
        /// </summary>
        private bool _linksInitialized;
        private IList<FieldsLink> _storageFolderFields;

        /// <summary>
        /// Only SetupDataAdapter is set here, which Save, Apply, the link editing and link saving
        /// all go through.
        /// </summary>
        public ScriptDataStorage(IReleaseSetupData setupData)
        {
            if (setupData == null) throw new ArgumentNullException("setupData");

            SetupDataAdapter = new SetupDataAdapterWrapper(setupData);
            LoadCustomProperties(SetupDataAdapter.CustomProperties);
        }

        /// <summary>
        /// Only ReleaseDataAdapter is set here; Load handles this by taking the name from it, using
        /// an image type of 0 and leaving SkipFirstPage false.
        /// </summary>
        public ScriptDataStorage(IReleaseData releaseData)
        {
            if (releaseData == null) throw new ArgumentNullException("releaseData");

            ReleaseDataAdapter = new ReleaseDataAdapter(releaseData);
            LoadCustomProperties(ReleaseDataAdapter.CustomProperties);
        }

        public virtual IEnumerable<string> DeletedFields
        {
            // Returns the live list, so the sequence grows as later DeleteField calls record more
            // names.
            get { return _removedFields; }
        }

        public SetupDataAdapterWrapper SetupDataAdapter { get; private set; }

        public ReleaseDataAdapter ReleaseDataAdapter { get; private set; }

        public ConfigurationData Load()
        {
            // A missing Version property means a configuration written before versioning, treated
            // as version 1.
            var configVersionString = GetStringPropertyValue(ConfigVersionKey);
            if (string.IsNullOrEmpty(configVersionString))
            {
                configVersionString = "1";
            }

            var configVersionNum = 1;
            // Unparsable text such as "2a" also falls back to version 1, so it goes through the
            // version 1 conversion below.
            if (!int.TryParse(configVersionString, out configVersionNum))
            {
                configVersionNum = 1;
            }

            var url = GetStringPropertyValue(UrlKey);
            var exportImagesToFolder = GetBoolPropertyValue(ExportImagesToFolderKey);

            // Only version 1 is converted. Example: Version absent and ExportDocumentImages
            // "False" gives exportImagesToFolder false; with ExportDocumentImages absent it gives
            // true, while a version 2 configuration without ExportImagesToFolder gives false.
            // Versions above the current one are read like version 2.
            if (configVersionNum < CurrentConfigVersionNum)
            {
                var needConvertDocumentsExport = configVersionNum == 1;
                if (needConvertDocumentsExport)
                {
                    exportImagesToFolder = GetBoolPropertyValue(ExportImagesKey, true);
                }
            }

            // Image type comes from the setup adapter and is 0 at release time. An empty URL is
            // taken as a connector not yet configured, so PDF replaces whatever image type the
            // setup data holds.
            var imageFormatType = SetupDataAdapter == null ? (long) 0 : (long) SetupDataAdapter.ImageType;
            if (string.IsNullOrEmpty(url) && SetupDataAdapter != null)
            {
                // Use "PDF" by default
                imageFormatType = (long) AC_IMAGE_TYPE.PDF;
            }

            // Values fall back when their property is absent or unparsable: strings to empty,
            // booleans to false unless a default is given, numbers to 0, so enum fields get the
            // member with value 0 when nothing is stored; stored integers are cast to the enums
            // without range checks.
            var configData = new ConfigurationData
            {
                ExportConnectorName = SetupDataAdapter == null ? ReleaseDataAdapter.Name : SetupDataAdapter.Name,
                LoginConfiguration = new LoginConfigurationData
                {
                    ServerUrl = CreateUri(url),
                    UserName = GetStringPropertyValue(UserNameKey),
                    UserPassword = GetStringPropertyValue(UserPasswordKey),
                    WebServiceWindowsAuth = GetBoolPropertyValue(WebServiceAuthTypeKey, defaultValue : true),
                    AuthUserName = GetStringPropertyValue(WebServiceAuthUsernameKey),
                    AuthPassword = GetStringPropertyValue(WebServiceAuthPasswordKey)
                },
                Process = new TAIdentity
                {
                    Id = GetStringPropertyValue(ProcessKey),
                    Name = GetStringPropertyValue(ProcessNameKey),
                    Version = GetDoublePropertValue(ProcessVersionKey),
                },
                ExportImagedEnabled = GetBoolPropertyValue(ExportImagesKey, defaultValue: true),
                ExportDataType = (OutputDataType)GetIntPropertyValue(ExportDataTypeKey, defaultValue: (int)OutputDataType.XmlFile),
                ExportImagesToFolder = exportImagesToFolder,
                SkipFirstPage = SetupDataAdapter != null && SetupDataAdapter.SkipFirstPage != 0,
                ImageFormatType = imageFormatType,
                FileNamingType = (FileNamingType)GetIntPropertyValue(FileNamingTypeKey),
                LeadingZeros = GetBoolPropertyValue(LeadingZerosKey),
                CustomFileName = GetStringPropertyValue(CustomFileNameKey),
                DuplicateNameHandling = (DuplicateNameHandling)GetIntPropertyValue(DuplicateNameHandlingKey),
                
                CreateTADocument = GetBoolPropertyValue(CreateTADocumentKey),
                TAClassificationGroup = GetStringPropertyValue(TAClassificationGroupKey),
                TAExtractionGroup = GetStringPropertyValue(TAExtractionGroupKey),
                TADocumentType = GetStringPropertyValue(TADocumentTypeKey),
                TAJobType = (TAJobType)GetIntPropertyValue(TAJobTypeKey),
                TADocumentCategory = new TAIdentity
                {
                    Id = GetStringPropertyValue(TADocumentCategoryIdKey),
                    Name = GetStringPropertyValue(TADocumentCategoryNameKey)
                }
            };

            return configData;
        }

        public void Save(ConfigurationData configData)
        {
            // Writes go to the dictionary only and reach the setup data in Apply at the end. The
            // name, the skip-first-page flag and the image type are set on the adapter directly
            // instead of as custom properties.
            SetupDataAdapter.Name = configData.ExportConnectorName;            
            // Stamps the current version so the next Load skips the version 1 conversion.
            SetProperty(ConfigVersionKey, string.Format("{0}", CurrentConfigVersionNum));
            // An empty string is stored when no URL is set, which the next Load reads back as no
            // server and a PDF image type.
            SetProperty(UrlKey,
                configData.LoginConfiguration.ServerUrl == null
                    ? string.Empty
                    : configData.LoginConfiguration.ServerUrl.OriginalString);
            SetProperty(UserNameKey, configData.LoginConfiguration.UserName);
            SetProperty(UserPasswordKey, configData.LoginConfiguration.UserPassword);
            SetProperty(WebServiceAuthTypeKey, configData.LoginConfiguration.WebServiceWindowsAuth);
            SetProperty(WebServiceAuthUsernameKey, configData.LoginConfiguration.AuthUserName);
            SetProperty(WebServiceAuthPasswordKey, configData.LoginConfiguration.AuthPassword);
            SetProperty(ProcessKey, configData.Process.Id);
            SetProperty(ProcessNameKey, configData.Process.Name);
            // Written with the invariant culture, for example 1.5 as "1.5", matching the invariant
            // parse in GetDoublePropertValue.
            SetProperty(ProcessVersionKey, configData.Process.Version);
            SetProperty(ExportImagesKey, configData.ExportImagedEnabled);
            SetProperty(ExportDataTypeKey, (int)configData.ExportDataType);
            SetProperty(ExportImagesToFolderKey, configData.ExportImagesToFolder);
            SetupDataAdapter.SkipFirstPage = configData.SkipFirstPage ? 1 : 0;
            // Narrowed from the long in ConfigurationData through int before the enum cast.
            SetupDataAdapter.ImageType = (AC_IMAGE_TYPE)(int)configData.ImageFormatType;
            SetProperty(FileNamingTypeKey, (int)configData.FileNamingType);
            SetProperty(LeadingZerosKey, configData.LeadingZeros);
            SetProperty(CustomFileNameKey, configData.CustomFileName);
            SetProperty(DuplicateNameHandlingKey, (int)configData.DuplicateNameHandling);

            SetProperty(CreateTADocumentKey, configData.CreateTADocument);
            SetProperty(TAClassificationGroupKey, configData.TAClassificationGroup);
            SetProperty(TAExtractionGroupKey, configData.TAExtractionGroup);
            SetProperty(TADocumentTypeKey, configData.TADocumentType);
            SetProperty(TAJobTypeKey, (int)configData.TAJobType);
            SetProperty(TADocumentCategoryIdKey, configData.TADocumentCategory.Id);
            SetProperty(TADocumentCategoryNameKey, configData.TADocumentCategory.Name);
            
            // Apply rewrites the custom properties and then the links, so Save also persists any
            // link edits made since the links were loaded.
            Apply();
        }

        public void ApplyData()
        {
            // Links are written first, then the adapter's Apply runs, so the written links are
            // included when the setup data is applied.
            SaveLinksData();
            SetupDataAdapter.Apply();
        }

        public void SetLinks(IEnumerable<FieldsLink> links)
        {
            // Copied into a new list. If no getter has run yet, the next getter's InitLinks
            // replaces this list with the stored links and SaveLinksData skips all lists, so a
            // getter must be called before setting.
            _fieldsLinks = links.ToList();
        }

        public IEnumerable<FieldsLink> GetLinks()
        {
            // Loads all five lists on first use; later calls return the same list object,
            // including edits made through it.
            InitLinks();
            return _fieldsLinks;
        }

        public void SetImageFileNameLinks(IEnumerable<FieldsLink> fields)
        {
            // Same order rule as SetLinks: a getter must run first, or this list is replaced and
            // not saved.
            _imageNameFields = fields.ToList();
        }

        public IEnumerable<FieldsLink> GetImageFileNameLinks()
        {
            InitLinks();
            return _imageNameFields;
        }

        public void SetStorageFolderLinks(IEnumerable<FieldsLink> fields)
        {
            _storageFolderFields = fields.ToList();
        }

        public IEnumerable<FieldsLink> GetStorageFolderLinks()
        {
            InitLinks();
            return _storageFolderFields;
        }

        public void SetCaseRefLinks(IEnumerable<FieldsLink> fields)
        {
            _caseRefLinks = fields.ToList();
        }

        public IEnumerable<FieldsLink> GetCaseRefLinks()
        {
            InitLinks();
            return _caseRefLinks;
        }

        public void SetDocumentFieldsLinks(IEnumerable<FieldsLink> fields)
        {
            _documentFieldsLinks = fields.ToList();
        }

        public IEnumerable<FieldsLink> GetDocumentFieldsLinks()
        {
            InitLinks();
            return _documentFieldsLinks;
        }

        public string GetRelatedIndexFieldName(string sourceText)
        {
            return ReleaseDataHelper.GetRelatedIndexFieldName(sourceText);
        }

        public IndexField GetIndexField(string fieldName)
        {
            // Null or empty names return null without touching the setup data.
            if (string.IsNullOrEmpty(fieldName))
            {
                return null;
            }

            // Linear, case-insensitive search; entries that are not IndexField are skipped, and
            // the first match wins.
            foreach (var vField in (IndexFields)SetupDataAdapter.IReleaseSetupData.IndexFields)
            {
                var field = vField as IndexField;
                if (field != null && string.Equals(fieldName, field.Name, StringComparison.OrdinalIgnoreCase))
                {
                    return field;
                }
            }

            return null;
        }

        public void DeleteField(string fieldName, KfxLinkSourceType fieldType)
        {
            using (var scope = Logger.StartNewActivity("Removing field: {0}, type: {1}", fieldName, fieldType))
            {
                // Links store fields in a form that depends on the link type, so matching uses the
                // formatted name while _removedFields records the plain one.
                var linkedFieldName = ReleaseDataHelper.FormatFieldName(fieldName, fieldType);

                // Each filter is lazy and runs inside DeleteFieldFromLinks; matching links are
                // removed from the setup data's collection by destination, while the five
                // in-memory lists keep their entries.
                DeleteFieldFromLinks(fieldName, GetLinks().Where(l => DoesLinkContainField(l, fieldType, linkedFieldName)));
                DeleteFieldFromLinks(fieldName, GetStorageFolderLinks().Where(l => DoesLinkContainField(l, fieldType, linkedFieldName)));
                DeleteFieldFromLinks(fieldName, GetImageFileNameLinks().Where(l => DoesLinkContainField(l, fieldType, linkedFieldName)));
                DeleteFieldFromLinks(fieldName, GetDocumentFieldsLinks().Where(l => DoesLinkContainField(l, fieldType, linkedFieldName)));
                DeleteFieldFromLinks(fieldName, GetCaseRefLinks().Where(l => DoesLinkContainField(l, fieldType, linkedFieldName)));
            }
        }

        public void RenameField(string oldFieldName, string newFieldName, KfxLinkSourceType fieldType)
        {
            using (var scope = Logger.StartNewActivity("Renaming field {0} to {1}, type: {2}", oldFieldName, newFieldName, fieldType))
            {
                // Both names are formatted for the link type so the replacement in
                // RenameFieldInLinks works on the stored form.
                var linkedOldFieldName = ReleaseDataHelper.FormatFieldName(oldFieldName, fieldType);
                var linkedNewFieldName = ReleaseDataHelper.FormatFieldName(newFieldName, fieldType);
                // All five lists are scanned with the same test, so a field used in several places
                // is renamed everywhere.
                RenameFieldInLinks(linkedOldFieldName, linkedNewFieldName, GetLinks().Where(l => DoesLinkContainField(l, fieldType, linkedOldFieldName)));
                RenameFieldInLinks(linkedOldFieldName, linkedNewFieldName, GetStorageFolderLinks().Where(l => DoesLinkContainField(l, fieldType, linkedOldFieldName)));
                RenameFieldInLinks(linkedOldFieldName, linkedNewFieldName, GetImageFileNameLinks().Where(l => DoesLinkContainField(l, fieldType, linkedOldFieldName)));
                RenameFieldInLinks(linkedOldFieldName, linkedNewFieldName, GetDocumentFieldsLinks().Where(l => DoesLinkContainField(l, fieldType, linkedOldFieldName)));
                RenameFieldInLinks(linkedOldFieldName, linkedNewFieldName, GetCaseRefLinks().Where(l => DoesLinkContainField(l, fieldType, linkedOldFieldName)));
            }
        }

        private static bool DoesLinkContainField(FieldsLink link, KfxLinkSourceType fieldType, string fieldName)
        {
            // A link matches when its type equals the field's type or it is a static value, and
            // its value contains the formatted name anywhere, so a static text with the name
            // embedded also matches.
            return (link.LinkType == fieldType || link.LinkType == KfxLinkSourceType.KfxLinkSourceStaticValue) &&
                   (link.KCValue.Contains(fieldName));
        }

        private static Uri CreateUri(string url)
        {
            if (string.IsNullOrEmpty(url))
            {
                return null;
            }

            var normalizedUrl = url;
            if (!normalizedUrl.EndsWith("/"))
            {
                normalizedUrl += "/";
            }

            return new Uri(normalizedUrl);
        }

        private void DeleteFieldFromLinks(string fieldName, IEnumerable<FieldsLink> links)
        {
            foreach (var link in links)
            {
                // The name is recorded only once, and only when at least one link matched.
                if (!_removedFields.Contains(fieldName))
                {
                    _removedFields.Add(fieldName);
                }

                Logger.LogInfo("Remove link: {0} <- {1}, {2}", link.Destination, link.KCValue, link.LinkType);
                // The setup link is found by the destination computed from the in-memory link.
                object destination = ReleaseDataHelper.GetLinkDestination(link);
                SetupDataAdapter.IReleaseSetupData.Links.Remove(destination);
            }
        }

        private void RenameFieldInLinks(string linkedOldFieldName, string linkedNewFieldName, IEnumerable<FieldsLink> links)
        {
            foreach (var link in links)
            {
                // Replaces every occurrence of the old formatted name, keeping any surrounding
                // static text.
                var newLinkValue = link.KCValue.Replace(linkedOldFieldName, linkedNewFieldName);
                Logger.LogInfo("Replacing link {0} <- {1} by {0} <- {2}", link.Destination, link.KCValue, newLinkValue);
                object destination = ReleaseDataHelper.GetLinkDestination(link);
                // The setup link is changed by removing it and re-adding it at the same
                // destination with the same link type; the in-memory link is then renamed so later
                // reads and saves see the new value.
                SetupDataAdapter.IReleaseSetupData.Links.Remove(destination);
                SetupDataAdapter.IReleaseSetupData.Links.Add(newLinkValue, link.LinkType, ReleaseDataHelper.GetLinkDestination(link));
                link.RenameKCValue(newLinkValue);
            }
        }

        private IList<FieldsLink> ReadFields(FieldsLink.FieldsLinkType type)
        {
            if (_allLinks == null)
            {
                // Reads from whichever adapter the constructor set; the result is cached for all
                // later calls.
                _allLinks = SetupDataAdapter == null
                    ? ReleaseDataHelper.LoadLinks(ReleaseDataAdapter.IReleaseData).ToList()
                    : ReleaseDataHelper.LoadLinks(SetupDataAdapter).ToList();
            }

            // Returns a new list on each call, so the typed lists are separate from the cache,
            // though they share the FieldsLink objects.
            return _allLinks.Where(l => l.ValuesLinkType == type).ToList();
        }

        private void InitLinks()
        {
            if (_linksInitialized)
            {
                return;
            }

            // These three are loaded first because the escaped repository ID fix below works on
            // _fieldsLinks.
            _fieldsLinks = ReadFieldsLinks();
            _documentFieldsLinks = ReadDocumentFieldsLinks();
            _caseRefLinks = ReadCaseRefLinks();

            // There links will be saved automatically on the Save() method.
            foreach (var fieldsLink in _fieldsLinks.Where(fieldsLink => SetupDataAdapterWrapper.ContainsEscapedRepositoryDocumentID(fieldsLink.KCValue)))
            {
                // Only the variable links get the escaped repository document ID put back into its
                // braced form; AddLinks turns it back when the setup adapter reports
                // FakeRepositoryDocumentID.
                var oldValue = fieldsLink.KCValue;
                fieldsLink.KCValue = oldValue.Replace("__Repository_Document_ID__", string.Format("{{{0}}}", "Repository Document ID"));
                Logger.LogInfo("Replace field {0} ({1}) to {2}", oldValue, fieldsLink.LinkType, fieldsLink.KCValue);
            }

            _imageNameFields = ReadImageNameFields();
            _storageFolderFields = ReadStorageFolderFields();

            // If the Storage folder is empty (true after creating Connector)
            if (_storageFolderFields.Count == 0)
            {
                // An empty storage folder list gets a default: the user's personal folder joined
                // with the export folder name, followed by value links.
                var sFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal),
                    Resources.ExportFolderName);
                var exportValues = new List<ExportValue>
                {
                    new ExportValue(sFolder, KfxLinkSourceType.KfxLinkSourceStaticValue)
                };

                // When the JOBNAME value exists, the default is folder, job name and batch name;
                // otherwise folder, batch class name, document class name and document ID. This
                // step goes through the setup adapter.
                if (SetupDataAdapter.GaltarixValuesExists(Resources.GaltarixValue_JOBNAME))
                {
                    exportValues.AddRange(new List<ExportValue>
                    {
                        new ExportValue(Resources.GaltarixValue_JOBNAME, KfxLinkSourceType.KfxLinkSourceValues),
                        new ExportValue(Resources.GaltarixValue_BATCHNAME, KfxLinkSourceType.KfxLinkSourceValues),
                    });
                }
                else
                {
                    exportValues.AddRange(new List<ExportValue>
                    {
                        new ExportValue(Resources.GaltarixValue_BATCHCLASSNAME, KfxLinkSourceType.KfxLinkSourceValues),
                        new ExportValue(Resources.GaltarixValue_DOCCLASSNAME, KfxLinkSourceType.KfxLinkSourceValues),
                        new ExportValue(Resources.GaltarixValue_DOCID, KfxLinkSourceType.KfxLinkSourceValues)
                    });
                }

                _storageFolderFields = ReleaseDataHelper.LinksFromStorageFolderValues(exportValues).ToList();
            }

            // Set last, so an exception above leaves the flag false and the next getter loads
            // again from the kept _allLinks cache.
            _linksInitialized = true;
        }

        private void LoadCustomProperties(CustomPropertiesAdapter customProperties)
        {
            using (Logger.StartNewActivity("Loading custom properties"))
            {
                // A null or empty collection leaves the dictionary empty, so every Load value
                // takes its default.
                if (customProperties != null && customProperties.Count > 0)
                {
                    foreach (ICustomProperty customProperty in customProperties)
                    {
                        var value = customProperty.Value;
                        // Password properties are masked only in the log line; the real value is
                        // stored.
                        if (string.Compare(customProperty.Name, WebServiceAuthPasswordKey, StringComparison.CurrentCultureIgnoreCase) == 0 ||
                            string.Compare(customProperty.Name, UserPasswordKey, StringComparison.CurrentCultureIgnoreCase) == 0)
                        {
                            value = "<password>";
                        }

                        Logger.LogInfo("{0} = {1}", customProperty.Name, value);
                        // Keys keep their exact case; a later property with the same name
                        // overwrites the earlier one.
                        _customProperties[customProperty.Name] = customProperty.Value;
                    }
                }
            }
        }

        private void Apply()
        {
            using (Logger.StartNewActivity("Applying custom properties"))
            {
                // All custom properties are removed and re-added from the dictionary, so
                // properties loaded at construction but not touched by Save are kept, while ones
                // added to the setup data since then are dropped.
                SetupDataAdapter.CustomProperties.RemoveAll();

                foreach (var kvp in _customProperties)
                {
                    var value = kvp.Value;
                    // As in LoadCustomProperties, only the logged value is masked; the real one is
                    // written.
                    if (string.Compare(kvp.Key, WebServiceAuthPasswordKey, StringComparison.CurrentCultureIgnoreCase) == 0 ||
                        string.Compare(kvp.Key, UserPasswordKey, StringComparison.CurrentCultureIgnoreCase) == 0)
                    {
                        value = "<password>";
                    }

                    Logger.LogInfo("{0} = {1}", kvp.Key, value);
                    SetupDataAdapter.CustomProperties.Add(kvp.Key, kvp.Value);
                }

                // Links and the adapter's Apply follow the properties, in this order.
                ApplyData();
            }
        }

        private string GetStringPropertyValue(string key)
        {
            // A missing key gives null, returned as an empty string.
            _customProperties.TryGetValue(key, out var value);
            return value ?? String.Empty;
        }

        private bool GetBoolPropertyValue(string key, bool defaultValue = false)
        {
            // bool.TryParse ignores case and surrounding white space, so "true", "TRUE" and the
            // stored "True" all parse.
            if (!bool.TryParse(GetStringPropertyValue(key), out var boolValue))
            {
                boolValue = defaultValue;
            }
            return boolValue;
        }

        private double GetDoublePropertValue(string key, double defaultValue = 0)
        {
            // Parsed with the invariant culture to match SetProperty; thousands separators are
            // accepted, so "1,000.5" reads as 1000.5.
            if (!double.TryParse(GetStringPropertyValue(key), System.Globalization.NumberStyles.Float | System.Globalization.NumberStyles.AllowThousands,
                    System.Globalization.CultureInfo.InvariantCulture, out var doubleValue))
            {
                doubleValue = defaultValue;
            }
            return doubleValue;
        }

        private int GetIntPropertyValue(string key, int defaultValue = 0)
        {
            // Parsed with int.TryParse; empty or missing text gives defaultValue.
            if (!int.TryParse(GetStringPropertyValue(key), out var intValue))
            {
                intValue = defaultValue;
            }
            return intValue;
        }

        private void SetProperty(string key, string value)
        {
            _customProperties[key] = value;
        }

        private void SetProperty(string key, bool value)
        {
            // Invariant bool text is "True" or "False", which GetBoolPropertyValue reads back.
            _customProperties[key] = value.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        private void SetProperty(string key, int value)
        {
            _customProperties[key] = value.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        private void SetProperty(string key, double value)
        {
            _customProperties[key] = value.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }

        private void AddLinks(ICollection<FieldsLink> links)
        {
            // Null or empty lists add nothing.
            if (links == null || links.Count == 0)
            {
                return;
            }

            // Add new links.
            foreach (var link in links)
            {
                // Links with an empty value are skipped and not written.
                var linkedName = link.KCValue;
                if (string.IsNullOrEmpty(linkedName))
                {
                    continue;
                }

                // Type kept for values that decode as a named value but not as a batch variable.
                var valueType = KfxLinkSourceType.KfxLinkSourceStaticValue;

                // Try to decode as the GaltarixValues
                var decodedFieldName = ReleaseDataHelper.GetRelatedGaltarixValueFieldName(linkedName);
                // When the value does not decode as a named value, the link keeps its own type,
                // unless it decodes to an existing index field; then the decoded name and the
                // index-field type are used.
                if (string.IsNullOrEmpty(decodedFieldName))
                {
                    // KCValue
                    valueType = link.LinkType;

                    // Try to decode as the IndexField
                    decodedFieldName = GetRelatedIndexFieldName(linkedName);
                    var indexField = GetIndexField(decodedFieldName);
                    if (indexField != null)
                    {
                        linkedName = decodedFieldName;
                        valueType = KfxLinkSourceType.KfxLinkSourceIndexField;
                    }
                }
                else
                {
                    // GaltarixValues but need to recognize Batch fields
                    var decodedBatchFieldName = string.Empty;
                    // Batch variable names are compared case-insensitively; a match switches the
                    // link to the values type with the decoded name.
                    var batchVariableNames = SetupDataAdapter.IReleaseSetupData.BatchVariableNames as System.Collections.IEnumerable;
                    if (batchVariableNames != null)
                    {
                        var names = batchVariableNames.Cast<object>().Select(f => f as string);
                        if (names.Any(v => v.Equals(decodedFieldName, StringComparison.OrdinalIgnoreCase)))
                        {
                            decodedBatchFieldName = decodedFieldName;
                        }
                    }

                    if (!string.IsNullOrEmpty(decodedBatchFieldName))
                    {
                        // KCValue
                        valueType = KfxLinkSourceType.KfxLinkSourceValues;
                        linkedName = decodedBatchFieldName;
                    }
                }

                // REPOSITORY_DOCUMENT_ID checking
                if (SetupDataAdapterWrapper.ContainsRepositoryDocumentID(linkedName))
                {
                    // When the setup adapter reports FakeRepositoryDocumentID, the braced
                    // repository document ID is written in escaped form, the reverse of the
                    // replacement in InitLinks.
                    if (SetupDataAdapter.FakeRepositoryDocumentID)
                    {
                        var oldValue = linkedName;
                        linkedName = oldValue.Replace(string.Format("{{{0}}}", "Repository Document ID"), 
                            "__Repository_Document_ID__");
                        Logger.LogInfo("Replace field {0} ({1}) to {2}", oldValue, valueType, linkedName);
                    }
                }

                Logger.LogInfo("{0} <- {1}, {2}", link.Destination, linkedName, valueType);

                try
                {
                    // The stored field name is formatted for the chosen type. A failure is logged
                    // and rethrown, so later links in this and the following lists are not added.
                    SetupDataAdapter.IReleaseSetupData.Links.Add(ReleaseDataHelper.GetFieldName(linkedName, valueType),
                        valueType,
                        ReleaseDataHelper.GetLinkDestination(link));
                }
                catch (Exception ex)
                {
                    Logger.LogError("Failed to add link: {0}", ex.Message);
                    throw;
                }
            }
        }

        private void SaveLinksData()
        {
            using (Logger.StartNewActivity("Saving new links"))
            {
                // Links are written only after InitLinks ran; otherwise the stored links stay
                // untouched.
                if (_linksInitialized)
                {
                    // First - removing all old links.
                    SetupDataAdapter.IReleaseSetupData.Links.RemoveAll();
                    // Second - add new links.
                    AddLinks(_fieldsLinks);

                    // After all old links were removed, the lists are written in this fixed order,
                    // so every stored link is rebuilt from the in-memory lists.
                    AddLinks(_imageNameFields);

                    AddLinks(_storageFolderFields);

                    AddLinks(_documentFieldsLinks);

                    AddLinks(_caseRefLinks);
                }
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            // Disposes whichever adapter the constructor created; the other is null.
            if (disposing)
            {
                if (SetupDataAdapter != null)
                {
                    SetupDataAdapter.Dispose();
                }

                if (ReleaseDataAdapter != null)
                {
                    ReleaseDataAdapter.Dispose();
                }
            }
        }

        /// <summary>
        /// To make sure you need this method.
        /// For example, it is used in child classes.
        /// </summary>
        protected virtual long RetrieveImageType(object imageFormat)
        {
            // Reads the object's "Type" property as int through ReleaseDataHelper and widens it to
            // long.
            return ReleaseDataHelper.RetrieveProperty<int>(imageFormat, "Type");
        }

        protected virtual IList<FieldsLink> ReadFieldsLinks()
        {
            // Each Read method filters the shared link cache by one link type; subclasses can
            // override them to change what InitLinks loads.
            return ReadFields(FieldsLink.FieldsLinkType.VariablesLink);
        }

        protected virtual IList<FieldsLink> ReadDocumentFieldsLinks()
        {
            return ReadFields(FieldsLink.FieldsLinkType.DocumentFieldsLink);
        }

        protected virtual IList<FieldsLink> ReadCaseRefLinks()
        {
            return ReadFields(FieldsLink.FieldsLinkType.CaseRefLinks);
        }

        protected virtual IList<FieldsLink> ReadImageNameFields()
        {
            return ReadFields(FieldsLink.FieldsLinkType.ImageName);
        }

        protected virtual IList<FieldsLink> ReadStorageFolderFields()
        {
            return ReadFields(FieldsLink.FieldsLinkType.StorageFolder);
        }
    }
}
