// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A drawing layer: its name, description, colour (RGB as int), line style and
    /// width, and whether it is shown and printed.</summary>
    public class LayerData
    {
        [XmlAttribute]
        public int Color { get; set; }

        [XmlAttribute]
        public string Description { get; set; } = "";

        [XmlAttribute]
        public string Name { get; set; }

        [XmlAttribute]
        public bool Printable { get; set; } = true;

        [XmlAttribute]
        public int Style { get; set; }

        [XmlAttribute]
        public bool Visible { get; set; } = true;

        [XmlAttribute]
        public int Width { get; set; }
    }
}
