// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A feature of the design tree (e.g. "CutListFolder" with "SolidBodyFolder"
    /// sub-features), with the custom properties it holds (cut-list items).</summary>
    public class FeatureData
    {
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Property")]
        public List<PropertyData> Properties { get; set; } = new List<PropertyData>();
        [XmlElement("Feature")]
        public List<FeatureData> SubFeatures { get; set; } = new List<FeatureData>();
        [XmlAttribute]
        public string Type { get; set; }
    }
}
