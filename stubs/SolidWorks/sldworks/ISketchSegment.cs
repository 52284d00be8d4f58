// Stand-in for the SolidWorks API interface ISketchSegment (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchSegment
    {
        double GetLength();
        string GetName();
        new int GetType();
    }
}
