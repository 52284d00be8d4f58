// Stand-in for the SolidWorks API enumeration swCustomInfoGetResult_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCustomInfoGetResult_e
    {
        swCustomInfoGetResult_NotPresent = 2,
    }
}
