using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public class ReleaseDataHelper
    {
        private const string IndexFieldPattern = "^{@(?<field>.*)}$";
        /// <summary>
        /// All three patterns must keep a group named "field", because GetFieldName extracts it
        /// with this replacement.
        /// </summary>
        private const string IndexFieldNameReplacement = "${field}";
        /// <summary>
        /// The first character may not be '$' or '@', and no braces are allowed inside, so batch
        /// and index forms never match this pattern.
        /// </summary>
        private const string GaltarixValuePattern = "^{(?<field>[^$@][^{}]*)}$";
        private const string BatchFieldPattern = "^{\\$(?<field>.*)}$";
        private const string ImageFileNameStorageKey = "IMG FileName Storage";
        private const string ImageFolderStorageKey = "Folder Storage";
        private const string DocumentFieldLinkKey = "Document Field Link";
        private const string CaseRefFieldLinkKey = "Case Ref Link";
        private const string FileFolderNameReplaceCharacter = "_";
        /// <summary>
        /// Used to rewrite field values, replacing each listed character with "_", e.g. "12/05"
        /// becomes "12_05".
        /// </summary>
        private const string FileFolderNameInvalidCharacters = @"[*|\\/:?<>""]"; //Illegal Windows File \ / : * ? " < > |
        private const string FileNameInvalidChars = "/\\:*?\"<>|";
        /// <summary>
        /// The folder check lets '\' and ':' (and this machine's directory separator) through so a
        /// full path such as a drive and subfolders passes, while the file-name check rejects both.
        /// </summary>
        private const string FolderNameInvalidChars = "/*?\"<>|";
        
        public static bool IsIllegalFileFolderName(string path, bool isFolder)
        {
            // Returns true when any forbidden character is present; a null path throws.
            return !(path.IndexOfAny(isFolder ? FolderNameInvalidChars.Replace(Path.DirectorySeparatorChar.ToString(), string.Empty).ToCharArray() : FileNameInvalidChars.ToCharArray()) == -1);
        }

        public static string GetFieldTemplate(KfxLinkSourceType type)
        {
            // Text constants and any unlisted type get "{0}", so the name comes back unchanged.
            var returnValue = "{0}";
            switch (type)
            {
                case KfxLinkSourceType.KfxLinkSourceIndexField:
                    // Doubled braces are format escapes: the name "Amount" becomes "{@Amount}".
                    returnValue = "{{@{0}}}";
                    break;
                case KfxLinkSourceType.KfxLinkSourceBatchField:
                    returnValue = "{{${0}}}";
                    break;
                case KfxLinkSourceType.KfxLinkSourceGaltarixValue:
                    returnValue = "{{{0}}}";
                    break;
            }

            return returnValue;
        }

        public static string GetFieldName(string fieldDisplayName, KfxLinkSourceType fieldType)
        {
            var fieldName = fieldDisplayName;
            switch (fieldType)
            {
                case KfxLinkSourceType.KfxLinkSourceIndexField:
                    fieldName = GetRelatedIndexFieldName(fieldDisplayName);
                    break;
                case KfxLinkSourceType.KfxLinkSourceBatchField:
                    fieldName = GetRelatedBatchFieldName(fieldDisplayName);
                    break;
                case KfxLinkSourceType.KfxLinkSourceGaltarixValue:
                    fieldName = GetRelatedGaltarixValueFieldName(fieldDisplayName);
                    break;
            }

            // If the text does not match the pattern for the given type, the display text itself
            // is returned, so a bare name passes through.
            if (string.IsNullOrEmpty(fieldName))
            {
                fieldName = fieldDisplayName;
            }

            return fieldName;
        }

        /// <summary>
        /// According to setup data adapter object returns list of field links.
        /// </summary>
        /// <param name="setupDataAdapter">Setup data adapter object.</param>
        /// <returns>List of field links.</returns>
        public static IEnumerable<FieldsLink> LoadLinks(SetupDataAdapterWrapper setupDataAdapter)
        {
            // ToList runs the lazy iterator now, so the links reflect the setup data at the time
            // of the call.
            return LoadFieldsLinks(setupDataAdapter).ToList();
        }

        public static IEnumerable<FieldsLink> LoadLinks(IReleaseData releaseData)
        {
            return LoadFieldsLinks(releaseData).ToList();
        }

        /// <summary>
        /// Returns list of export values.
        /// </summary>
        /// <param name="links">List of field links.</param>
        /// <returns>List of export values.</returns>
        public static IEnumerable<ExportValue> LinksAsExportValues(IEnumerable<FieldsLink> links)
        {
            return GetExportValuesOfType(links, FieldsLink.FieldsLinkType.ImageName);
        }

        /// <summary>
        /// Returns list of field links.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <returns>List of field links.</returns>
        public static IEnumerable<FieldsLink> LinksFromExportValues(IEnumerable<ExportValue> exportValues)
        {
            return GetFieldsLinkForType(exportValues, ImageFileNameStorageKey, FieldsLink.FieldsLinkType.ImageName);
        }

        /// <summary>
        /// Returns list of export values.
        /// </summary>
        /// <param name="links">List of field links.</param>
        /// <returns>List of export values.</returns>
        public static IEnumerable<ExportValue> LinksAsStorageFolderValues(IEnumerable<FieldsLink> links)
        {
            return GetExportValuesOfType(links, FieldsLink.FieldsLinkType.StorageFolder);
        }

        /// <summary>
        /// Returns list of field links.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <returns>List of field links.</returns>
        public static IEnumerable<FieldsLink> LinksFromStorageFolderValues(IEnumerable<ExportValue> exportValues)
        {
            return GetFieldsLinkForType(exportValues, ImageFolderStorageKey, FieldsLink.FieldsLinkType.StorageFolder);
        }

        public static IEnumerable<ExportValue> LinksAsCaseRefValues(IEnumerable<FieldsLink> links)
        {
            return GetExportValuesOfType(links, FieldsLink.FieldsLinkType.CaseRefLinks);
        }

        public static IEnumerable<FieldsLink> LinksFromCaseRef(IEnumerable<ExportValue> exportValues)
        {
            return GetFieldsLinkForType(exportValues, CaseRefFieldLinkKey, FieldsLink.FieldsLinkType.CaseRefLinks);
        }

        /// <summary>
        /// Returns formatted field name.
        /// </summary>
        /// <param name="fieldName">Field name.</param>
        /// <param name="fieldType">Field type.</param>
        /// <returns>Formatted field name.</returns>
        public static string FormatFieldName(string fieldName, KfxLinkSourceType fieldType)
        {
            return string.Format(CultureInfo.InvariantCulture, GetFieldTemplate(fieldType), fieldName);
        }

        /// <summary>
        /// Returns field name from source text using specified matching pattern.
        /// </summary>
        /// <param name="sourceText">Text to parsing.</param>
        /// <param name="matchPattern">Pattern.</param>
        /// <returns>Field name.</returns>
        public static string GetFieldName(string sourceText, string matchPattern)
        {
            var fieldName = string.Empty;
            // A null sourceText throws. A non-match returns an empty string, never null.
            var match = Regex.Match(sourceText, matchPattern);
            if (match.Success)
            {
                fieldName = match.Result(IndexFieldNameReplacement);
            }

            return fieldName;
        }

        /// <summary>
        /// Returns index field name from template string.
        /// </summary>
        /// <param name="source">Sources string.</param>
        /// <returns>Index field name.</returns>
        public static string GetRelatedIndexFieldName(string source)
        {
            return GetFieldName(source, IndexFieldPattern);
        }

        /// <summary>
        /// Returns batch field name from template string.
        /// </summary>
        /// <param name="source">Sources string.</param>
        /// <returns>Batch field name.</returns>
        public static string GetRelatedBatchFieldName(string source)
        {
            return GetFieldName(source, BatchFieldPattern);
        }

        /// <summary>
        /// Returns custom field name from template string.
        /// </summary>
        /// <param name="source">Sources string.</param>
        /// <returns>Custom field name.</returns>
        public static string GetRelatedGaltarixValueFieldName(string source)
        {
            return GetFieldName(source, GaltarixValuePattern);
        }

        /// <summary>
        /// Created string from list of export values.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <param name="useValues">Specified to use export values or not.</param>
        /// <returns>Created string.</returns>
        public static string ExportValuesToString(IEnumerable<ExportValue> exportValues, bool useValues)
        {
            return ExportValuesToString(exportValues, string.Empty, useValues);
        }

        /// <summary>
        /// Created string from list of export values. Use path separator as separator.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <param name="useValues">Specified to use export values or not.</param>
        /// <returns>Created string.</returns>
        public static string ExportValuesToPathString(IEnumerable<ExportValue> exportValues, bool useValues)
        {
            return ExportValuesToString(exportValues, Path.DirectorySeparatorChar.ToString(CultureInfo.InvariantCulture), useValues);
        }

        /// <summary>
        /// Returns flag indicating whether this destination is batch variable.
        /// </summary>
        /// <param name="destination">Destinations string.</param>
        /// <returns>Characterizes whether current destination is batch variable.</returns>
        public static bool IsTotalAgilityLinkValue(string destination)
        {
            return DetectLinkType(destination) == FieldsLink.FieldsLinkType.VariablesLink;
        }

        /// <summary>
        /// Returns flag indicating whether this destination is document field.
        /// </summary>
        /// <param name="destination">Destinations string.</param>
        /// <returns>Characterizes whether current destination is document field.</returns>
        public static bool IsTotalAgilityDocumentFieldLinkValue(string destination)
        {
            return DetectLinkType(destination) == FieldsLink.FieldsLinkType.DocumentFieldsLink;
        }

        /// <summary>
        /// A helper method to retrieve a value of prpoperty of target object via calling target.GetType().InvokeMember(propertyName, BindingFlags.GetProperty).
        /// </summary>
        /// <typeparam name="T">Returning type of the property.</typeparam>
        /// <param name="target">The target object to get the property value from.</param>
        /// <param name="propertyName">Name of property to retrieve value for.</param>
        /// <returns>Value of specified property formed as specified T type.</returns>
        public static T RetrieveProperty<T>(object target, string propertyName)
        {
            // Only public instance properties are found. A missing property or a value that cannot
            // be cast to T throws.
            return (T)target.GetType().InvokeMember(propertyName, System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance, null, target, new object[0]);
        }

        /// <summary>
        /// Variables and document-field links all compare as 0, so only folder and image-name links
        /// get a meaningful order.
        /// </summary>
        public static int CompareLinksOrder(FieldsLink left, FieldsLink right)
        {
            return ExtractOrderNumber(left).CompareTo(ExtractOrderNumber(right));
        }

        public static string GetLinkDestination(FieldsLink link)
        {
            if (link.ValuesLinkType == FieldsLink.FieldsLinkType.DocumentFieldsLink)
            {
                // Re-adds the "Document Field Link#" prefix that DetectLinkDestination strips,
                // e.g. "Total" becomes "Document Field Link#Total".
                return string.Format("{0}#{1}", DocumentFieldLinkKey, link.Destination);
            }

            return link.Destination;
        }

        public static string GetDocumentFieldDestination(string linkDestination)
        {
            // Assumes the prefix and '#' are present; a shorter string throws
            // ArgumentOutOfRangeException.
            return linkDestination.Substring(DocumentFieldLinkKey.Length + 1);
        }

        private static int ExtractOrderNumber(FieldsLink link)
        {
            if (link.ValuesLinkType == FieldsLink.FieldsLinkType.VariablesLink ||
                link.ValuesLinkType == FieldsLink.FieldsLinkType.DocumentFieldsLink)
            {
                return 0;
            }

            // Only folder and image-name destinations carry a "key#number" suffix to parse.
            var key = string.Empty;
            switch (link.ValuesLinkType)
            {
                case FieldsLink.FieldsLinkType.StorageFolder:
                    key = ImageFolderStorageKey;
                    break;
                case FieldsLink.FieldsLinkType.ImageName:
                    key = ImageFileNameStorageKey;
                    break;
            }

            var result = 0;
            // "Folder Storage#3" yields 3. If parsing fails, TryParse leaves result at 0.
            Int32.TryParse(link.Destination.Substring(key.Length + 1), out result);
            return result;
        }

        private static IEnumerable<FieldsLink> LoadFieldsLinks(SetupDataAdapterWrapper setupDataAdapter)
        {
            // Entries that are not Link objects are skipped silently.
            foreach (var obj in setupDataAdapter.IReleaseSetupData.Links)
            {
                var link = obj as Link;
                if (link != null)
                {
                    var linkType = DetectLinkType(link);
                    var linkDestination = DetectLinkDestination(link.Destination, linkType);
                    // The source is wrapped in its type template so ExportValue can parse the type
                    // back out of the text.
                    yield return new FieldsLink(DetectSourceText(link), linkDestination, linkType, link.SourceType);
                }
            }
        }

        private static IEnumerable<FieldsLink> LoadFieldsLinks(IReleaseData releaseData)
        {
            foreach (var obj in releaseData.Values)
            {
                var link = obj as Value;
                if (link != null)
                {
                    var linkType = DetectLinkType(link);
                    var linkDestination = DetectLinkDestination(link.Destination, linkType);
                    yield return new FieldsLink(link.SourceName, linkDestination, linkType, link.SourceType, link.Value);
                }
            }
        }

        private static string DetectLinkDestination(string linkDestination, FieldsLink.FieldsLinkType linkType)
        {
            // Keeps only the bare field name in FieldsLink; GetLinkDestination restores the prefix
            // when writing back.
            if (linkType == FieldsLink.FieldsLinkType.DocumentFieldsLink)
            {
                // document field destination
                return linkDestination.Substring(DocumentFieldLinkKey.Length + 1);
            }

            return linkDestination;
        }

        /// <summary>
        /// Returns string view of list of export values.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <param name="separator">Items separator.</param>
        /// <param name="useValues">Use values during building strings.</param>
        /// <returns>String view of list of export values.</returns>
        private static string ExportValuesToString(IEnumerable<ExportValue> exportValues, string separator, bool useValues)
        {
            // A null list gives an empty string rather than throwing.
            if (exportValues == null)
            {
                return string.Empty;
            }

            var returnValue = string.Empty;
            foreach (var exportValue in exportValues)
            {
                // The separator is added only after something non-empty, so leading empty items
                // produce no leading separator.
                if (!string.IsNullOrEmpty(returnValue))
                {
                    returnValue += separator;
                }

                // Text constants are kept verbatim, so a constant may contain '\' to form
                // subfolders. Field values have file and folder characters replaced. Without
                // useValues, template text such as "{$Name}" is emitted instead.
                returnValue += useValues
                    ? exportValue.SourceType == KfxLinkSourceType.KfxLinkSourceTextConstant ? exportValue.Value : ReplaceFileFolderInvalidChars(exportValue.Value)
                    : exportValue.GetDisplayText();
            }

            return returnValue;
        }

        private static string ReplaceFileFolderInvalidChars(string path)
        {
            return Regex.Replace(path, FileFolderNameInvalidCharacters, FileFolderNameReplaceCharacter);
        }

        /// <summary>
        /// Creates list of field links from list of export values of specified type.
        /// </summary>
        /// <param name="exportValues">List of export values.</param>
        /// <param name="key">Key of destination link.</param>
        /// <param name="type">Required link type.</param>
        /// <returns>List of created field links.</returns>
        private static IEnumerable<FieldsLink> GetFieldsLinkForType(IEnumerable<ExportValue> exportValues, string key, FieldsLink.FieldsLinkType type)
        {
            // Numbers are assigned while the result is enumerated. idx lives in the closure, so a
            // second enumeration keeps counting from where the first stopped.
            var idx = 0;
            // The position in the list becomes the order number, e.g. "Folder Storage#0", "Folder
            // Storage#1". ExtractOrderNumber reads it back to restore the order.
            return exportValues.Select((v) => new FieldsLink(v.GetDisplayText(), string.Format("{0}#{1}", key, idx++), type, v.SourceType));
        }

        private static IEnumerable<ExportValue> GetExportValuesOfType(IEnumerable<FieldsLink> links, FieldsLink.FieldsLinkType linkType)
        {
            // A null list gives an empty result rather than throwing.
            if (links == null)
            {
                return new List<ExportValue>();
            }

            var result = links.Where(l => l.ValuesLinkType == linkType).ToList();
            // Variable links keep their source order. The other types are sorted by the number in
            // their destination. List.Sort is not stable, so links with equal numbers may swap.
            if (linkType != FieldsLink.FieldsLinkType.VariablesLink)
            {
                result.Sort(CompareLinksOrder);
            }

            // KCValue is template text, parsed by the ExportValue constructor; the link's own type
            // then overrides the parsed one.
            return result.Select(l => new ExportValue(l.KCValue, l.Value, l.LinkType));
        }

        /// <summary>
        /// Return link source text with specified knowledge of source type.
        /// </summary>
        /// <param name="link">Link to get source text from.</param>
        /// <returns>Source text with specified knowledge of source type.</returns>
        private static string DetectSourceText(ILink link)
        {
            return string.Format(CultureInfo.InvariantCulture, GetFieldTemplate(link.SourceType), link.Source);
        }

        /// <summary>
        /// Returns type of link depend on destination.
        /// </summary>
        /// <param name="link">Link to detect type from.</param>
        /// <returns>Type of link.</returns>
        private static FieldsLink.FieldsLinkType DetectLinkType(ILink link)
        {
            return DetectLinkType(link.Destination);
        }

        /// <summary>
        /// Returns type of link depend on destination.
        /// </summary>
        /// <param name="value">Value to detect type from.</param>
        /// <returns>Type of link.</returns>
        private static FieldsLink.FieldsLinkType DetectLinkType(Value value)
        {
            return DetectLinkType(value.Destination);
        }

        private static bool IsValueOfKey(string value, string key)
        {
            // Ordinal prefix test; the length check avoids an exception from Substring when value
            // is shorter than key. A null value throws.
            return value.Length >= key.Length && value.Substring(0, key.Length) == key;
        }

        /// <summary>
        /// Returns type of link depend on destination.
        /// </summary>
        /// <param name="value">Destination value.</param>
        /// <returns>Type of link.</returns>
        private static FieldsLink.FieldsLinkType DetectLinkType(string value)
        {
            // Any destination without one of the known prefixes is treated as a batch variable
            // link.
            if (IsValueOfKey(value, ImageFileNameStorageKey))
            {
                return FieldsLink.FieldsLinkType.ImageName;
            }
            if (IsValueOfKey(value, ImageFolderStorageKey))
            {
                return FieldsLink.FieldsLinkType.StorageFolder;
            }
            if (IsValueOfKey(value, DocumentFieldLinkKey))
            {
                return FieldsLink.FieldsLinkType.DocumentFieldsLink;
            }
            if (IsValueOfKey(value, CaseRefFieldLinkKey))
            {
                return FieldsLink.FieldsLinkType.CaseRefLinks;
            }

            return FieldsLink.FieldsLinkType.VariablesLink;
        }
    }
}
