// Stand-in for the SolidWorks MassProperty of a document: the values stored in the document
// file (SI units); the density is mass over volume.
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwMassProperty : MassProperty
    {
        private readonly MassPropertiesData data;

        public SwMassProperty(MassPropertiesData data)
        {
            this.data = data;
        }

        public dynamic CenterOfMass => data.CenterOfMass.ToArray();
        public double Density => data.Volume > 0 ? data.Mass / data.Volume : 0;
        public dynamic GetMomentOfInertia(int WhichCoordinateSystem) => data.Inertia.ToArray();
        public double Mass => data.Mass;
        public dynamic PrincipalAxesOfInertia(int WhichOne) => data.PrincipalAxes.Skip(3 * WhichOne).Take(3).ToArray();
        public dynamic PrincipleMomentsOfInertia => data.PrincipalMoments.ToArray();
        public double SurfaceArea => data.Area;
        public bool UserAssigned => data.UserAssigned;
        public bool UseSystemUnits { get; set; } = true;
        public double Volume => data.Volume;
    }
}
