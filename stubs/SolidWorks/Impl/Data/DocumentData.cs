// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    [XmlRoot("Document")]
    public class DocumentData
    {
        public string ActiveSheet { get; set; }
        [XmlElement("Sheet")]
        public List<SheetData> Sheets { get; set; } = new List<SheetData>();
        /// <summary>swDocumentTypes_e: 1 part, 2 assembly, 3 drawing.</summary>
        public int Type { get; set; }
    }
}
