// Stand-in for the SolidWorks API enumeration swBlockingStates_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swBlockingStates_e
    {
        swNoBlock = 0,
    }
}
