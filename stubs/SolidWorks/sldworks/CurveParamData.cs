// Stand-in for the SolidWorks API interface CurveParamData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CurveParamData : ICurveParamData
    {
    }
}
