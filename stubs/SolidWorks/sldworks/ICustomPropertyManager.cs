// Stand-in for the SolidWorks API interface ICustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomPropertyManager
    {
    }
}
