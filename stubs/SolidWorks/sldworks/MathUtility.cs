// Stand-in for the SolidWorks API interface MathUtility (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface MathUtility : IMathUtility
    {
    }
}
