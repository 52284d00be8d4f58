// Stand-in for the SolidWorks API interface IBomTableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IBomTableAnnotation
    {
        int BomFeature_Type { get; }
    }
}
