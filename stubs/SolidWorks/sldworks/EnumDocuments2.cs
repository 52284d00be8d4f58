// Stand-in for the SolidWorks API interface EnumDocuments2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface EnumDocuments2 : IEnumDocuments2
    {
    }
}
