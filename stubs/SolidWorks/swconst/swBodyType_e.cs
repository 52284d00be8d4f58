// Stand-in for the SolidWorks API enumeration swBodyType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swBodyType_e
    {
        swAllBodies = -1,
        swSolidBody = 0,
        swSheetBody = 1,
    }
}
