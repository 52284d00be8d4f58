// Stand-in for the SolidWorks API interface HoleTableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface HoleTableAnnotation : IHoleTableAnnotation
    {
    }
}
