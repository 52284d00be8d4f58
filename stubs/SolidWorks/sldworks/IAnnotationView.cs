// Stand-in for the SolidWorks API interface IAnnotationView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotationView
    {
    }
}
