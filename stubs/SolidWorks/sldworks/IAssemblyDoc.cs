// Stand-in for the SolidWorks API interface IAssemblyDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAssemblyDoc
    {
        bool EditAssembly();
        object GetBox(int Options);
    }
}
