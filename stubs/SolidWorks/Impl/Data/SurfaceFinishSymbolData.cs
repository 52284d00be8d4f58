// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Collections.Generic;
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A surface-finish symbol; X and Y: its position on the sheet in metres.</summary>
    public class SurfaceFinishSymbolData
    {
        public double CharHeight { get; set; } = 0.0035;
        /// <summary>swSFLaySym_e.</summary>
        public int DirectionOfLay { get; set; }
        public string Layer { get; set; } = "";
        [XmlAttribute]
        public string Name { get; set; } = "";
        public double ProfileAngle { get; set; }
        public int ProfileDirection { get; set; }
        /// <summary>swSFSymType_e.</summary>
        public int Symbol { get; set; }
        /// <summary>swSFSymType_e (JIS surface texture).</summary>
        public int SurfaceTexture { get; set; }
        /// <summary>The texts by swSurfaceFinishSymbolText_e index.</summary>
        [XmlElement("Text")]
        public List<string> Texts { get; set; } = new List<string>();
        public string TypeFaceName { get; set; } = "Arial";
        [XmlAttribute]
        public double X { get; set; }
        [XmlAttribute]
        public double Y { get; set; }
    }
}
