// Stand-in for the SolidWorks API enumeration swWeldSymbolLineTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swWeldSymbolLineTypes_e
    {
        swWeldSymbolLineArrowSide = 0,
        swWeldSymbolLineOtherSide = 1,
        swWeldSymbolLineLeft1 = 2,
        swWeldSymbolLineLeft2 = 3,
        swWeldSymbolLineRight1 = 4,
        swWeldSymbolLineRight2 = 5,
        swWeldSymbolLineEndTail = 6,
    }
}
