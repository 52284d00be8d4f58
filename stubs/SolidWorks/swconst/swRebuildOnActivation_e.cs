// Stand-in for the SolidWorks API enumeration swRebuildOnActivation_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swRebuildOnActivation_e
    {
        swUserDecision = 0,
        swDontRebuildActiveDoc = 1,
        swRebuildActiveDoc = 2,
    }
}
