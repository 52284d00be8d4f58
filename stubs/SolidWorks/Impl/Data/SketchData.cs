// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A sketch feature with its points and segments (a 3D sketch: in the model's space, in metres).</summary>
    public class SketchData
    {
        [XmlAttribute]
        public bool Is3D { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Point")]
        public List<VertexData> Points { get; set; } = new List<VertexData>();
        /// <summary>Its segments: lines between two of its points (by name) or circles.</summary>
        [XmlElement("Segment")]
        public List<EdgeData> Segments { get; set; } = new List<EdgeData>();
    }
}
