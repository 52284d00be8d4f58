// Stand-in for the SolidWorks API interface DatumTargetSym (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface DatumTargetSym : IDatumTargetSym
    {
    }
}
