// Stand-in for the SolidWorks API interface IMathPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IMathPoint
    {
        dynamic ArrayData { get; set; }
        MathPoint MultiplyTransform(MathTransform Transform);
    }
}
