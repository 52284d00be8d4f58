// Stand-in for the SolidWorks API enumeration swCustomInfoType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCustomInfoType_e
    {
        swCustomInfoUnknown = 0,
        swCustomInfoText = 30,
    }
}
