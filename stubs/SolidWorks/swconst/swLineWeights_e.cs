// Stand-in for the SolidWorks API enumeration swLineWeights_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swLineWeights_e
    {
        swLW_NORMAL = 1,
    }
}
