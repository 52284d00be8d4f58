// Stand-in for the SolidWorks API interface MathVector (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface MathVector : IMathVector
    {
    }
}
