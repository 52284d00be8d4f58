// Stand-in for the SolidWorks API interface SketchPoint (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SketchPoint
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
        object GetSketch();
    }
}
