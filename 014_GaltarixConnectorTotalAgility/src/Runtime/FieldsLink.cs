/*
 * Describes one mapping from a source value to a destination, tagged with the kind of link it is.
 * The shorter constructors chain to the full one, defaulting the link source type to
 * KFX_REL_INDEXFIELD and the value to an empty string.
 */
using Galtarix.ReleaseLib;

namespace Galtarix.Connector.TotalAgility.Runtime
{
    public class FieldsLink
    {
        public enum FieldsLinkType { VariablesLink = 0, StorageFolder, ImageName, DocumentFieldsLink, CaseRefLinks }

        public FieldsLink(string source, string destination, FieldsLinkType type)
            : this(source, destination, type, KfxLinkSourceType.KFX_REL_INDEXFIELD)
        {
        }

        public FieldsLink(string source, string destination, FieldsLinkType type, KfxLinkSourceType linkType)
            : this(source, destination, type, linkType, string.Empty)
        {
        }

        public FieldsLink(string source, string destination, FieldsLinkType type, KfxLinkSourceType linkType, string value)
        {
            KCValue = source;
            Destination = destination;
            LinkType = linkType;
            Value = value;
            ValuesLinkType = type;
        }

        public string KCValue { get; internal set; }
        public string Destination { get; private set; }
        public KfxLinkSourceType LinkType { get; internal set; }
        public string Value { get; private set; }

        public FieldsLinkType ValuesLinkType { get; private set; }

        /// <summary>
        /// Only the source can be changed publicly; Destination, Value and ValuesLinkType are fixed
        /// after construction, while KCValue and LinkType can also be set from inside the assembly.
        /// </summary>
        public void RenameKCValue(string newValue)
        {
            KCValue = newValue;
        }
    }
}
