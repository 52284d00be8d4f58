// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A note; X and Y: its text point on the sheet in metres.</summary>
    public class NoteData
    {
        [XmlAttribute]
        public double CharHeight { get; set; } = 0.0035;
        [XmlAttribute]
        public string Layer { get; set; } = "";
        [XmlAttribute]
        public string Name { get; set; } = "";
        /// <summary>The attribute name of a note in a block.</summary>
        [XmlAttribute]
        public string TagName { get; set; } = "";
        [XmlAttribute]
        public string Text { get; set; }
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
        [XmlAttribute]
        public string TypeFaceName { get; set; } = "Arial";
    }
}
