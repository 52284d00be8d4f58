// Stand-in for the SolidWorks API interface IDatumTag (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDatumTag
    {
    }
}
