// Stand-in for the SolidWorks API interface ISketchManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchManager
    {
        object ActiveSketch { get; }
        SketchPoint CreatePoint(double X, double Y, double Z);
        bool DisplayWhenAdded { get; set; }
    }
}
