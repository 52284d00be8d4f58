// Stand-in for the SolidWorks API interface BomTableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface BomTableAnnotation : IBomTableAnnotation
    {
    }
}
