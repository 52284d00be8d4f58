// Stand-in for the SolidWorks API interface ICurve (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICurve
    {
        double GetLength3(double StartParam, double EndParam);
    }
}
