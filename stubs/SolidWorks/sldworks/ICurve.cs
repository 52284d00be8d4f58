// Stand-in for the SolidWorks API interface ICurve (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only some ICurve members; SolidWorks also defines others, such as ReverseEvaluate.
    /// </summary>
    public interface ICurve
    {
        object CircleParams { get; }
        object Evaluate2(double Parameter, int NumberOfDerivs);
        object GetEllipseParams();
        bool GetEndParams(out double Start, out double End, out bool IsClosed, out bool IsPeriodic);
        double GetLength3(double StartParam, double EndParam);
        int Identity();
        bool IsBcurve();
        bool IsCircle();
        bool IsEllipse();
        bool IsLine();
        bool IsTrimmedCurve();
        object LineParams { get; }
    }
}
