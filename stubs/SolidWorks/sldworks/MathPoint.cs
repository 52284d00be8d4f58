// Stand-in for the SolidWorks API interface MathPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface MathPoint : IMathPoint
    {
    }
}
