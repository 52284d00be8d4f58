// Stand-in for the SolidWorks API enumeration swParamType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swParamType_e
    {
        swParamTypeDouble = 1,
        swParamTypeString = 2,
    }
}
