// Stand-in for the SolidWorks API interface BomFeature (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface BomFeature : IBomFeature
    {
    }
}
