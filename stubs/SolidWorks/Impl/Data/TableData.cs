// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A general table; a table template file holds one of these as its root.</summary>
    [XmlRoot("Table")]
    public class TableData
    {
        public bool Anchored { get; set; }
        public int AnchorType { get; set; }
        public int BorderLineWeight { get; set; }
        public int GridLineWeight { get; set; }
        public int HeaderCount { get; set; } = 1;
        /// <summary>swTableHeaderPosition_e.</summary>
        public int HeaderStyle { get; set; } = 1;
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Row")]
        public List<TableRowData> Rows { get; set; } = new List<TableRowData>();
        public double X { get; set; }
        public double Y { get; set; }
    }
}
