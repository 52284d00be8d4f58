// Stand-in for the SolidWorks API enumeration swControlAlign_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swControlAlign_e
    {
        swControlAlign_LeftEdge = 1,
        swControlAlign_Indent = 2,
    }
}
