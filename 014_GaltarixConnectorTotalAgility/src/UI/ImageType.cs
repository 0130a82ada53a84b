/*
 * Immutable description of an image output format: a numeric format code, a display text and
 * whether it holds several pages. ToString returns Description, so list controls show that text.
 */
namespace Galtarix.Connector.TotalAgility.UI
{
    public class ImageType
    {
        public ImageType(long formatType, string description, bool isMultipage)
        {
            FormatType = formatType;
            Description = description;
            IsMultipage = isMultipage;
        }

        public long FormatType { get; private set; }
        public string Description { get; private set; }
        public bool IsMultipage { get; private set; }

        public override string ToString()
        {
            return Description;
        }
    }
}
