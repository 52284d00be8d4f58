// Stand-in for the SolidWorks API enumeration swBlockingStates_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swBlockingStates_e
    {
        swNoBlock = 0,
        swFullBlock = 1,
        swModifyBlock = 2,
        swPartialModifyBlock = 3,
        swEditAnnotationBlock = 4,
        swPartialEditAnnotationBlock = 5,
    }
}
