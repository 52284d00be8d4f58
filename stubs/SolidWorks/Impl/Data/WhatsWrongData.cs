// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A rebuild problem of a configuration ("what's wrong"): the feature, the error
    /// code and whether it is only a warning.</summary>
    public class WhatsWrongData
    {
        [XmlAttribute]
        public int Code { get; set; }
        [XmlAttribute]
        public string Feature { get; set; }
        [XmlAttribute]
        public bool Warning { get; set; }
    }
}
