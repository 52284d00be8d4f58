// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A block definition; a block file holds one of these as its root. Its notes with
    /// a TagName are the block's attributes.</summary>
    [XmlRoot("Block")]
    public class BlockData
    {
        /// <summary>The file the block was made from.</summary>
        public string FileName { get; set; } = "";
        /// <summary>Its sketch lines as x1, y1, x2, y2 in metres.</summary>
        [XmlElement("Line")]
        public List<string> Lines { get; set; } = new List<string>();
        [XmlAttribute]
        public string Name { get; set; } = "";
        [XmlElement("Note")]
        public List<NoteData> Notes { get; set; } = new List<NoteData>();
    }
}
