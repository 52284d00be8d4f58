// Stand-in for the SolidWorks API enumeration swSMBendState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSMBendState_e
    {
        swSMBendStateNone = 0,
        swSMBendStateSharps = 1,
        swSMBendStateFlattened = 2,
        swSMBendStateFolded = 3,
    }
}
