// Stand-in for the SolidWorks API interface IDatumTargetSym (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDatumTargetSym
    {
    }
}
