// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A configuration with its own custom properties.</summary>
    public class ConfigurationData
    {
        [XmlAttribute]
        public string Name { get; set; }
        /// <summary>The configuration it was derived from ("" none).</summary>
        [XmlAttribute]
        public string Parent { get; set; } = "";
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        [XmlElement("WhatsWrong")]
        public List<WhatsWrongData> WhatsWrong { get; set; } = new List<WhatsWrongData>();
    }
}
