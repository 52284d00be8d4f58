// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A drawing sheet; its own dimensions and tables are those of the sheet view.</summary>
    public class SheetData : ViewData
    {
        public double Height { get; set; } = 0.297;
        /// <summary>swDwgPaperSizes_e.</summary>
        public int PaperSize { get; set; } = 12;
        /// <summary>The sheet format file ("" none).</summary>
        public string Template { get; set; } = "";
        [XmlElement("View")]
        public List<ViewData> Views { get; set; } = new List<ViewData>();
        public double Width { get; set; } = 0.42;
    }
}
