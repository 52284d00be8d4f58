// Stand-in for the SolidWorks API enumeration swUserPreferenceToggle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserPreferenceToggle_e
    {
        swDisplayCoordinateSystems = 13,
        swDisplayReferencePoints = 219,
    }
}
