// Stand-in for the SolidWorks API interface ISketchPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchPoint
    {
        object GetID();
        object GetSketch();
        bool Select2(bool Append, int Mark);
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
    }
}
