// Stand-in for the SolidWorks API interface PlaneManipulator (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PlaneManipulator : IPlaneManipulator
    {
    }
}
