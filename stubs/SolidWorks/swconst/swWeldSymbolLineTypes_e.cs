// Stand-in for the SolidWorks API enumeration swWeldSymbolLineTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolLineTypes_e
    {
    }
}
