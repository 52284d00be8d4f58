// Stand-in for the SolidWorks API interface ISketchParabola (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchParabola
    {
        object GetEndPoint2();
        object GetStartPoint2();
    }
}
