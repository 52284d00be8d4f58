// Stand-in for the SolidWorks API interface DrawingComponent (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DrawingComponent : IDrawingComponent
    {
    }
}
