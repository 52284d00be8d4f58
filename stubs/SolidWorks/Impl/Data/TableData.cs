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
        /// <summary>Character height of the table's text in points (0: the document's).</summary>
        public double CharHeight { get; set; }
        /// <summary>Widths of the columns in metres (0: not set).</summary>
        public List<double> ColumnWidths { get; set; } = new List<double>();
        public string Font { get; set; }
        public int GridLineWeight { get; set; }
        public int HeaderCount { get; set; } = 1;
        /// <summary>Indices of the hidden columns.</summary>
        public List<int> HiddenColumns { get; set; } = new List<int>();
        /// <summary>swTableHeaderPosition_e.</summary>
        public int HeaderStyle { get; set; } = 1;
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Row")]
        public List<TableRowData> Rows { get; set; } = new List<TableRowData>();
        public bool TitleVisible { get; set; } = true;
        public double X { get; set; }
        public double Y { get; set; }
    }
}
