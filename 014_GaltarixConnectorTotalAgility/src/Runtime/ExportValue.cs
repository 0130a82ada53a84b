/*
 * Represents one exported value: a source name, a link source type and an optional value, built
 * from those parts directly or by parsing displayed text. Parsing tries the ReleaseDataHelper
 * patterns for index fields, batch fields and Galtarix values in that order and treats anything
 * else as a text constant. GetDisplayText reverses this by wrapping SourceName in the template for
 * its type, so "{@Amount}" parses to index field "Amount" and prints back as "{@Amount}".
 */
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public class ExportValue
    {
        /// <summary>
        /// Value is left null here, unlike the other constructors.
        /// </summary>
        public ExportValue(string sourceName, KfxLinkSourceType sourceType)
        {
            SourceName = sourceName;
            SourceType = sourceType;
        }

        public ExportValue(string displayText)
            : this(displayText, string.Empty)
        {
        }

        public ExportValue(string displayText, string value)
        {
            BuildReleaseValueFromDisplayedText(displayText);
            Value = value;
        }

        public ExportValue(string sourceName, string value, KfxLinkSourceType sourceType)
            : this(sourceName, value)
        {
            SourceType = sourceType;
        }

        public string SourceName { get; private set; }

        public KfxLinkSourceType SourceType { get; private set; }

        public string Value { get; private set; }

        public string GetDisplayText()
        {
            return string.Format(ReleaseDataHelper.GetFieldTemplate(SourceType), SourceName);
        }

        /// <summary>
        /// Each match stops the chain, so "{$Batch}" is classed as a batch field and named "Batch".
        /// Text that fits no pattern, such as "Invoice", becomes a text constant whose name is the
        /// whole text.
        /// </summary>
        private void BuildReleaseValueFromDisplayedText(string displayedText)
        {
            var fieldName = ReleaseDataHelper.GetRelatedIndexFieldName(displayedText);
            if (!string.IsNullOrEmpty(fieldName))
            {
                SourceType = KfxLinkSourceType.KfxLinkSourceIndexField;
            }
            else if (!string.IsNullOrEmpty(fieldName = ReleaseDataHelper.GetRelatedBatchFieldName(displayedText)))
            {
                SourceType = KfxLinkSourceType.KfxLinkSourceBatchField;
            }
            else if (!string.IsNullOrEmpty(fieldName = ReleaseDataHelper.GetRelatedGaltarixValueFieldName(displayedText)))
            {
                SourceType = KfxLinkSourceType.KfxLinkSourceGaltarixValue;
            }
            else
            {
                SourceType = KfxLinkSourceType.KfxLinkSourceTextConstant;
                fieldName = displayedText;
            }

            SourceName = fieldName;
        }
    }
}
