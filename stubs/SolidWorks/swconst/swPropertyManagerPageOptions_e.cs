// Stand-in for the SolidWorks API enumeration swPropertyManagerPageOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageOptions_e
    {
        swPropertyManagerOptions_OkayButton = 1,
        swPropertyManagerOptions_CancelButton = 2,
        swPropertyManagerOptions_LockedPage = 4,
    }
}
