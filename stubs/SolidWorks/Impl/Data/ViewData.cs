// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    public class ViewData
    {
        /// <summary>The view this one is projected from ("" for a view of its own).</summary>
        [XmlAttribute]
        public string BaseView { get; set; }
        [XmlElement("BlockInstance")]
        public List<BlockInstanceData> BlockInstances { get; set; } = new List<BlockInstanceData>();
        /// <summary>swDisplayMode_e.</summary>
        public int DisplayMode { get; set; }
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
        /// <summary>The view's centre on the sheet in metres.</summary>
        public double[] Position { get; set; }
        [XmlAttribute]
        public string ReferencedConfiguration { get; set; }
        [XmlAttribute]
        public string ReferencedDocument { get; set; }
        /// <summary>The view's scale as numerator and denominator.</summary>
        public double[] Scale { get; set; }
        [XmlElement("Table")]
        public List<TableData> Tables { get; set; } = new List<TableData>();
        /// <summary>Whether the view follows the sheet's scale (-1 or 1 yes, 0 no).</summary>
        public int UseSheetScale { get; set; }
    }
}
