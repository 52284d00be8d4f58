// Stand-in for the SolidWorks API interface IMathTransform (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IMathTransform
    {
        object ArrayData { get; set; }
        MathTransform Inverse();
    }
}
