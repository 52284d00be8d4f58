// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
using System.Xml.Serialization;

namespace SolidWorks.Interop.Impl.Data
{
    /// <summary>The mass properties of a part or assembly in SI units: mass (kg), volume (m³),
    /// surface area (m²), centre of mass, inertia tensor at the centre of mass (9 values, row by
    /// row), principal moments and axes (3 x 3 values).</summary>
    public class MassPropertiesData
    {
        [XmlAttribute]
        public double Area { get; set; }
        public double[] CenterOfMass { get; set; } = new double[3];
        public double[] Inertia { get; set; } = new double[9];
        [XmlAttribute]
        public double Mass { get; set; }
        public double[] PrincipalAxes { get; set; } = { 1, 0, 0, 0, 1, 0, 0, 0, 1 };
        public double[] PrincipalMoments { get; set; } = new double[3];
        [XmlAttribute]
        public bool UserAssigned { get; set; }
        [XmlAttribute]
        public double Volume { get; set; }
    }
}
