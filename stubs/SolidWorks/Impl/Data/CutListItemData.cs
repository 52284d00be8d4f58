// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A cut-list item (a folder of like bodies) of a configuration, with its properties.</summary>
    public class CutListItemData
    {
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        [XmlAttribute]
        public int Quantity { get; set; } = 1;
    }
}
