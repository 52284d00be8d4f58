// Stand-in for the SolidWorks API enumeration swWeldSymbolSymmetricTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolSymmetricTypes_e
    {
        swWeldSymmetricNone = 0,
        swWeldSymmetric = 1,
        swWeldSymmetricAllAround = 2,
    }
}
