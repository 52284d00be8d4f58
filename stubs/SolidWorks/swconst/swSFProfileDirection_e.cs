// Stand-in for the SolidWorks API enumeration swSFProfileDirection_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSFProfileDirection_e
    {
        swSFProfileDirectionNone = 0,
    }
}
