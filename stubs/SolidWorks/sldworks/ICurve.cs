// Stand-in for the SolidWorks API interface ICurve (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICurve
    {
        object Evaluate2(double Parameter, int NumberOfDerivs);
        bool GetEndParams(out double Start, out double End, out bool IsClosed, out bool IsPeriodic);
        double GetLength3(double StartParam, double EndParam);
        bool IsCircle();
    }
}
