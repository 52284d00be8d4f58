// Stand-in for the SolidWorks API interface Attribute (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Attribute : IAttribute
    {
    }
}
