// Stand-in for the SolidWorks API interface DimensionTolerance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DimensionTolerance : IDimensionTolerance
    {
    }
}
