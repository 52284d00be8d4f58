// Stand-in for the SolidWorks API interface Curve (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Curve : ICurve
    {
    }
}
