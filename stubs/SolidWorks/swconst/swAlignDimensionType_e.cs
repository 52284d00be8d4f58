// Stand-in for the SolidWorks API enumeration swAlignDimensionType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAlignDimensionType_e
    {
        swAlignDimensionType_AutoArrange = 0,
    }
}
