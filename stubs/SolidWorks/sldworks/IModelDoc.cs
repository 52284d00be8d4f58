// Stand-in for the SolidWorks API interface IModelDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDoc
    {
    }
}
