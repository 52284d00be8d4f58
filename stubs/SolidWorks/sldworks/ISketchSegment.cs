// Stand-in for the SolidWorks API interface ISketchSegment (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchSegment
    {
        object GetCurve();
        double GetLength();
        string GetName();
        object GetSketch();
        new int GetType();
        bool Select2(bool Append, int Mark);
    }
}
