// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    public class ViewData
    {
        [XmlElement("BlockInstance")]
        public List<BlockInstanceData> BlockInstances { get; set; } = new List<BlockInstanceData>();
        [XmlElement("Dimension")]
        public List<DimensionData> Dimensions { get; set; } = new List<DimensionData>();
        [XmlAttribute]
        public string Name { get; set; }
        [XmlElement("Note")]
        public List<NoteData> Notes { get; set; } = new List<NoteData>();
        [XmlElement("SFSymbol")]
        public List<SurfaceFinishSymbolData> SFSymbols { get; set; } = new List<SurfaceFinishSymbolData>();
        /// <summary>The view's box on the sheet: xmin, ymin, xmax, ymax in metres.</summary>
        public double[] Outline { get; set; }
        [XmlAttribute]
        public string ReferencedConfiguration { get; set; }
        [XmlAttribute]
        public string ReferencedDocument { get; set; }
        [XmlElement("Table")]
        public List<TableData> Tables { get; set; } = new List<TableData>();
    }
}
