// Stand-in for the SolidWorks API enumeration swDatumTargetShape_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDatumTargetShape_e
    {
        swDatumTargetTypeNone = 0,
        swDatumTargetCircle = 1,
        swDatumTargetRectangle = 2,
    }
}
