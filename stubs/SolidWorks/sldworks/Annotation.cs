// Stand-in for the SolidWorks API interface Annotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Annotation : IAnnotation
    {
    }
}
