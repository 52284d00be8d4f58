// Stand-in for the SolidWorks API enumeration swWeldSymbolContourTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolContourTypes_e
    {
        swWeldContourNone = 0,
        swWeldContourFlat = 1,
        swWeldContourConvex = 2,
        swWeldContourConcave = 3,
    }
}
