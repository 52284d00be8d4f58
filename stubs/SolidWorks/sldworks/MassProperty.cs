// Stand-in for the SolidWorks API interface MassProperty (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface MassProperty
    {
        dynamic CenterOfMass { get; }
        double Density { get; }
        dynamic GetMomentOfInertia(int WhichCoordinateSystem);
        double Mass { get; }
        dynamic PrincipalAxesOfInertia(int WhichOne);
        dynamic PrincipleMomentsOfInertia { get; }
        double SurfaceArea { get; }
        bool UserAssigned { get; }
        bool UseSystemUnits { get; set; }
        double Volume { get; }
    }
}
