// Stand-in for the SolidWorks API enumeration swPropertyManagerPageControlLeftAlign_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageControlLeftAlign_e
    {
        swControlAlign_LeftEdge = 1,
        swControlAlign_Indent = 2,
        swControlAlign_DoubleIndent = 3,
    }
}
