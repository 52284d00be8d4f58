// Stand-in for the SolidWorks API interface IDrawingComponent (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingComponent
    {
        Component2 Component { get; }
    }
}
