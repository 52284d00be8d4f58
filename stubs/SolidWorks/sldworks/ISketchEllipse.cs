// Stand-in for the SolidWorks API interface ISketchEllipse (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchEllipse
    {
        object GetEndPoint2();
        object GetStartPoint2();
    }
}
