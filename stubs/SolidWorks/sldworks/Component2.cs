// Stand-in for the SolidWorks API interface Component2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Component2 : IComponent2
    {
    }
}
