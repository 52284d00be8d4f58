// Stand-in for the SolidWorks API interface DatumTag (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DatumTag : IDatumTag
    {
    }
}
