// Stand-in for the SolidWorks API interface IMathUtility (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IMathUtility
    {
        MathPoint CreatePoint(object ArrayDataIn);
        object CreateTransform(object ArrayDataIn);
    }
}
