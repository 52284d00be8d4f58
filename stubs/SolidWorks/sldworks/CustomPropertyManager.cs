// Stand-in for the SolidWorks API interface CustomPropertyManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CustomPropertyManager : ICustomPropertyManager
    {
    }
}
