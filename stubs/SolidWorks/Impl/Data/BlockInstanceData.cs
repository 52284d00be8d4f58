// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A placed block: its definition's name, position, angle, scale, layer and
    /// attribute values.</summary>
    public class BlockInstanceData
    {
        public double Angle { get; set; }
        [XmlElement("Attribute")]
        public List<PropertyData> Attributes { get; set; } = new List<PropertyData>();
        [XmlAttribute]
        public string Block { get; set; } = "";
        [XmlAttribute]
        public string Layer { get; set; } = "";
        public bool Leader { get; set; }
        [XmlAttribute]
        public string Name { get; set; } = "";
        public double Scale { get; set; } = 1;
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
    }
}
