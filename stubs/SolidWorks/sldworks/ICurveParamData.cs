// Stand-in for the SolidWorks API interface ICurveParamData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICurveParamData
    {
        double UMaxValue { get; }
        double UMinValue { get; }
    }
}
