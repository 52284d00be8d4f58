// Stand-in for the SolidWorks API interface IBodyFolder (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IBodyFolder
    {
        object GetBodies();
        int GetBodyCount();
        bool UpdateCutList();
    }
}
