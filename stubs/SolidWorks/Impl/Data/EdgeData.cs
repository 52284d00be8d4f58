// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>An edge of a body: a line between two vertices (by name), or a circle (centre, axis,
    /// radius in metres).</summary>
    public class EdgeData
    {
        public double[] Axis { get; set; }
        public double[] Center { get; set; }
        [XmlAttribute]
        public string End { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public double Radius { get; set; }
        [XmlAttribute]
        public string Start { get; set; }
    }
}
