// Stand-in for the SolidWorks API enumeration swWeldSymbolFieldWeldTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolFieldWeldTypes_e
    {
        swFieldWeld = 1,
        swFlushWeld = 2,
    }
}
