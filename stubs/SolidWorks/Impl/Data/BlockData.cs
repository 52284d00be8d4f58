// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>
    /// A sketch block instance in a view: its name, the file of its definition, its insertion
    /// point in the view's sketch (metres), angle (radians), layer and attribute values.
    /// </summary>
    public class BlockData
    {
        [XmlAttribute]
        public double Angle { get; set; }
        [XmlElement("Attribute")]
        public List<AttributeData> Attributes { get; set; } = new List<AttributeData>();
        [XmlAttribute]
        public string Definition { get; set; }
        [XmlAttribute]
        public string Layer { get; set; } = "";
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
    }

    /// <summary>An attribute of a block instance.</summary>
    public class AttributeData
    {
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public string Value { get; set; } = "";
    }
}
