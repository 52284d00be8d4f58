// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A component of an assembly: the document it places, in which configuration, under a name.</summary>
    public class ComponentData
    {
        [XmlAttribute]
        public string Configuration { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public string Path { get; set; }
        [XmlAttribute]
        public bool Suppressed { get; set; }
    }
}
