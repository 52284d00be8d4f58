// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A layer of a drawing: name, description and colour (RGB as int).</summary>
    public class LayerData
    {
        [XmlAttribute]
        public int Color { get; set; }
        [XmlAttribute]
        public string Description { get; set; } = "";
        [XmlAttribute]
        public string Name { get; set; }
    }
}
