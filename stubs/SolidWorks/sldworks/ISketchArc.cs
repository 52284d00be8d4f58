// Stand-in for the SolidWorks API interface ISketchArc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchArc
    {
        object GetEndPoint2();
        object GetStartPoint2();
    }
}
