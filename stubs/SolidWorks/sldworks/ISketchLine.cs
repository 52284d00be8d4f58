// Stand-in for the SolidWorks API interface ISketchLine (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchLine
    {
        object GetEndPoint2();
        object GetStartPoint2();
    }
}
