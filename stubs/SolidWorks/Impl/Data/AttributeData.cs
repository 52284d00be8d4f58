// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>An attribute instance on the document: its name, the name of its definition and
    /// its parameters (the ones the definition declares) with their values.</summary>
    public class AttributeData
    {
        [XmlAttribute]
        public string Definition { get; set; }

        [XmlAttribute]
        public string Name { get; set; }

        [XmlElement("Parameter")]
        public List<PropertyData> Parameters { get; set; } = new List<PropertyData>();
    }
}
