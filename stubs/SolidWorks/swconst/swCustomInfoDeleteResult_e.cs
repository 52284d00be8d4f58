// Stand-in for the SolidWorks API enumeration swCustomInfoDeleteResult_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCustomInfoDeleteResult_e
    {
        swCustomInfoDeleteResult_OK = 0,
    }
}
