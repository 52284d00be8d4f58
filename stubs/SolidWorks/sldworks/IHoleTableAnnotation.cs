// Stand-in for the SolidWorks API interface IHoleTableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IHoleTableAnnotation
    {
    }
}
