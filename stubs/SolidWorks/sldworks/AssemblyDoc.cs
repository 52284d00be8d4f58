// Stand-in for the SolidWorks API interface AssemblyDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface AssemblyDoc : IAssemblyDoc, DAssemblyDocEvents_Event
    {
    }
}
