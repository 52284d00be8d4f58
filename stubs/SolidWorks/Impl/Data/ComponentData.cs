// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A component of an assembly: the document it places, in which configuration, under a
    /// name, its state and its own components.</summary>
    public class ComponentData
    {
        [XmlElement("Component")]
        public List<ComponentData> Components { get; set; } = new List<ComponentData>();
        [XmlAttribute]
        public string Configuration { get; set; }
        [XmlAttribute]
        public bool Hidden { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public string Path { get; set; }
        [XmlAttribute]
        public bool Suppressed { get; set; }
    }
}
