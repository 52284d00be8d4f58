// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A component of an assembly: the document it places (its file), in which
    /// configuration, under a name, its state, its own components and its transform into the
    /// assembly's space as the API gives it (9 values of the rotation, 3 of the translation, the
    /// scale, 3 unused).</summary>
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
        public double[] Transform { get; set; } = { 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0 };
    }
}
