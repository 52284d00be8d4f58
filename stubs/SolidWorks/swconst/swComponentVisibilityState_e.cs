// Stand-in for the SolidWorks API enumeration swComponentVisibilityState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swComponentVisibilityState_e
    {
        swComponentHidden = 0,
        swComponentVisible = 1,
    }
}
