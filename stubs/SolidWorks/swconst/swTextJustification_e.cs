// Stand-in for the SolidWorks API enumeration swTextJustification_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTextJustification_e
    {
        swTextJustificationNone = 0,
        swTextJustificationLeft = 1,
        swTextJustificationCenter = 2,
        swTextJustificationRight = 3,
    }
}
