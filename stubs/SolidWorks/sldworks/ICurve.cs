// Stand-in for the SolidWorks API interface ICurve (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICurve
    {
        object CircleParams { get; }
        object GetEllipseParams();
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
