// Stand-in for the SolidWorks API interface BodyFolder (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface BodyFolder : IBodyFolder
    {
    }
}
