// Stand-in for the SolidWorks API interface ISketchSpline (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchSpline
    {
        object GetEndPoint2();
        object GetPoints2();
        object GetStartPoint2();
    }
}
