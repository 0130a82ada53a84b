/*
 * Declares a storage contract for connector setup data: it exposes setup and release data
 * adapters, paired getters and setters for several groups of field links, index field lookups,
 * loading and saving of ConfigurationData, and field removal or renaming.
 */
using Galtarix.Connector.TotalAgility.Runtime;
using Galtarix.ReleaseLib;
using Galtarix.TAPCommon.TAPLib;
using System.Collections.Generic;

namespace Galtarix.Connector.TotalAgility.Configuration
{
    public interface IScriptDataStorage
    {
        SetupDataAdapterWrapper SetupDataAdapter { get; }
        ReleaseDataAdapter ReleaseDataAdapter { get; }
        IEnumerable<string> DeletedFields { get; }

        /// <summary>
        /// Each link group has its own get and set pair, so replacing one group leaves the other
        /// groups as they are.
        /// </summary>
        IEnumerable<FieldsLink> GetLinks();
        void SetLinks(IEnumerable<FieldsLink> links);
        IEnumerable<FieldsLink> GetImageFileNameLinks();
        void SetImageFileNameLinks(IEnumerable<FieldsLink> fields);
        IEnumerable<FieldsLink> GetStorageFolderLinks();
        void SetStorageFolderLinks(IEnumerable<FieldsLink> fields);
        IEnumerable<FieldsLink> GetCaseRefLinks();
        void SetCaseRefLinks(IEnumerable<FieldsLink> fields);
        IEnumerable<FieldsLink> GetDocumentFieldsLinks();
        void SetDocumentFieldsLinks(IEnumerable<FieldsLink> fields);

        string GetRelatedIndexFieldName(string sourceText);
        IndexField GetIndexField(string fieldName);

        ConfigurationData Load();
        void Save(ConfigurationData configData);
        void ApplyData();

        /// <summary>
        /// Delete and rename also take a KfxLinkSourceType, so the same field name can be handled
        /// per source type.
        /// </summary>
        void DeleteField(string fieldName, KfxLinkSourceType fieldType);
        void RenameField(string oldFieldName, string newFieldName, KfxLinkSourceType fieldType);
    }
}
