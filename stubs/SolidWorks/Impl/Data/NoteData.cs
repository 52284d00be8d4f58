// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A note; X and Y: its text point on the sheet in metres (Z in a model).</summary>
    public class NoteData
    {
        /// <summary>Name of the entity the note is attached to (its leader points there).</summary>
        [XmlAttribute]
        public string Attached { get; set; }
        /// <summary>swBalloonStyle_e when shown as a balloon, else 0.</summary>
        [XmlAttribute]
        public int Balloon { get; set; }
        [XmlAttribute]
        public double CharHeight { get; set; } = 0.0035;
        [XmlAttribute]
        public bool Hidden { get; set; }
        [XmlAttribute]
        public string Layer { get; set; } = "";
        /// <summary>Where the note's leader ends (its attach point), on the sheet or in the model.</summary>
        public double[] Leader { get; set; }
        [XmlAttribute]
        public string Name { get; set; } = "";
        /// <summary>The attribute name of a note in a block.</summary>
        [XmlAttribute]
        public string TagName { get; set; } = "";
        [XmlAttribute]
        public string Text { get; set; }
        [XmlAttribute]
        public string TypeFaceName { get; set; } = "Arial";
        /// <summary>Whether the note uses the document's text format, not its own font.</summary>
        [XmlAttribute]
        public bool UseDocTextFormat { get; set; } = true;
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
        [XmlAttribute]
        public double Z { get; set; }
    }
}
