/*
 * Holds the data of one page image: batch and image ids, horizontal and vertical resolution, pixel
 * width and height, and a slot for serializer extension data.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    public class TAPageImage
    {
        public string BatchId { get; set; }

        public ExtensionDataObject ExtensionData { get; set; }

        public string ImageId { get; set; }

        public float HorizontalResolution { get; set; }

        public float VerticalResolution { get; set; }

        public int Width { get; set; }

        public int Height { get; set; }
    }
}
