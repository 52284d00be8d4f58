// Stand-in for the SolidWorks API enumeration swAnnotationType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAnnotationType_e
    {
        swCThread = 1,
        swDatumTag = 2,
        swDatumTargetSym = 3,
        swDisplayDimension = 4,
        swGTol = 5,
        swNote = 6,
        swSFSymbol = 7,
        swWeldSymbol = 8,
    }
}
