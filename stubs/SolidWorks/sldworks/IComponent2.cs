// Stand-in for the SolidWorks API interface IComponent2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IComponent2
    {
        object GetModelDoc();
        MathTransform Transform2 { get; set; }
    }
}
