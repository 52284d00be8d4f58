// Stand-in for the SolidWorks API interface MathTransform (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface MathTransform : IMathTransform
    {
    }
}
