// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A note; X and Y: its text point on the sheet in metres.</summary>
    public class NoteData
    {
        /// <summary>The note's own font when it does not use the document's text format.</summary>
        [XmlAttribute]
        public string Font { get; set; } = "Arial";

        [XmlAttribute]
        public int FontSize { get; set; } = 10;

        [XmlAttribute]
        public bool Hidden { get; set; }

        /// <summary>The layer the note is on, "" for none.</summary>
        [XmlAttribute]
        public string Layer { get; set; } = "";

        [XmlAttribute]
        public string Name { get; set; }

        [XmlAttribute]
        public string Text { get; set; }

        [XmlAttribute]
        public bool UseDocTextFormat { get; set; } = true;
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
    }
}
