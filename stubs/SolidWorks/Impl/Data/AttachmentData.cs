// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A file attached to (embedded in) the document: where it came from and its text.</summary>
    public class AttachmentData
    {
        public string Content { get; set; }
        [XmlAttribute]
        public string Path { get; set; }
    }
}
