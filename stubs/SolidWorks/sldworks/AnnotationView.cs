// Stand-in for the SolidWorks API interface AnnotationView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface AnnotationView : IAnnotationView
    {
    }
}
