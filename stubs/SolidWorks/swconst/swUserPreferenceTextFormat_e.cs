// Stand-in for the SolidWorks API enumeration swUserPreferenceTextFormat_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceTextFormat_e
    {
        swDetailingSurfaceFinishTextFormat = 64,
    }
}
