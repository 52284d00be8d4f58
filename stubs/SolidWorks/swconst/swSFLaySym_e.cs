// Stand-in for the SolidWorks API enumeration swSFLaySym_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSFLaySym_e
    {
        swSFNone = 0,
        swSFCircular = 1,
        swSFCross = 2,
        swSFMultiDir = 3,
        swSFParallel = 4,
        swSFPerp = 5,
        swSFRadial = 6,
        swSFParticulate = 7,
    }
}
