// Stand-in for the SolidWorks API interface IGeneralTableFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IGeneralTableFeature
    {
        Feature GetFeature();
    }
}
