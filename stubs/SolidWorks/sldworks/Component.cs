// Stand-in for the SolidWorks API interface Component (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Component : IComponent
    {
    }
}
