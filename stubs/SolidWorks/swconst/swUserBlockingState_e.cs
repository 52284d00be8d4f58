// Stand-in for the SolidWorks API enumeration swUserBlockingState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swUserBlockingState_e
    {
        swNoUserBlock = 0,
        swFullBlock = 1,
        swModifyBlock = 2,
    }
}
