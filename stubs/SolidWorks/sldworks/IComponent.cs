// Stand-in for the SolidWorks API interface IComponent (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IComponent
    {
        object GetModelDoc();
        MathTransform Transform2 { get; set; }
    }
}
