// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>A coordinate system feature: its transform into the model's space as the API gives
    /// it (9 values of the rotation, rows = its axes, 3 of its origin, the scale, 3 unused).</summary>
    public class CoordinateSystemData
    {
        [XmlAttribute]
        public string Name { get; set; }
        public double[] Transform { get; set; } = { 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0 };
    }
}
