// Stand-in for the SolidWorks API enumeration swUserPreferenceOption_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceOption_e
    {
        swDetailingNoOptionSpecified = 0,
    }
}
