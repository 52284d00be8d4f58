// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    public class TableRowData
    {
        [XmlElement("Cell")]
        public List<string> Cells { get; set; } = new List<string>();
        [XmlAttribute]
        /// <summary>Height of the row in metres (0: not set).</summary>
        public double Height { get; set; }
        public bool Hidden { get; set; }
    }
}
