// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A body of a part: its type (swBodyType_e: 0 solid, 1 sheet), face count and
    /// whether it is sheet metal.</summary>
    public class BodyData
    {
        [XmlAttribute]
        public int Faces { get; set; }
        [XmlAttribute]
        public bool SheetMetal { get; set; }
        [XmlAttribute]
        public int Type { get; set; }
        [XmlAttribute]
        public bool Visible { get; set; } = true;
    }
}
