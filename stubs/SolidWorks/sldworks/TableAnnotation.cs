// Stand-in for the SolidWorks API interface TableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface TableAnnotation : ITableAnnotation
    {
    }
}
