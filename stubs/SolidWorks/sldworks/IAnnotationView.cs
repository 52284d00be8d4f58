// Stand-in for the SolidWorks API interface IAnnotationView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotationView
    {
        int AnnotationCount { get; }
        object GetAnnotations2(bool IncludeSuppressed, int Filter, bool IncludeHidden = false, bool IncludeInvisibleAnnotations = false);
        string Name { get; set; }
    }
}
