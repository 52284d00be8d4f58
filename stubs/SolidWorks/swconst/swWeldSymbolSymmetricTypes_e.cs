// Stand-in for the SolidWorks API enumeration swWeldSymbolSymmetricTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolSymmetricTypes_e
    {
    }
}
