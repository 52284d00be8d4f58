// Stand-in for the SolidWorks API interface ModelDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ModelDoc : IModelDoc
    {
    }
}
