// Stand-in for the SolidWorks API enumeration swPropertyManagerPageCloseReasons_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageCloseReasons_e
    {
        swPropertyManagerPageClose_UnknownReason = 0,
        swPropertyManagerPageClose_Okay = 1,
        swPropertyManagerPageClose_Cancel = 2,
    }
}
