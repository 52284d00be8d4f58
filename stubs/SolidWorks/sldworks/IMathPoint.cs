// Stand-in for the SolidWorks API interface IMathPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IMathPoint
    {
        object ArrayData { get; set; }
        MathPoint MultiplyTransform(MathTransform Transform);
    }
}
