// Stand-in for the SolidWorks API interface Surface (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Surface
    {
        object EvaluateAtPoint(double X, double Y, double Z);
        bool IsPlane();
    }
}
