// Stand-in for the SolidWorks API interface GeneralTableFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface GeneralTableFeature : IGeneralTableFeature
    {
    }
}
