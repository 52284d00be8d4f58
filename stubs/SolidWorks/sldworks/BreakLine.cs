// Stand-in for the SolidWorks API interface BreakLine (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface BreakLine : IBreakLine
    {
    }
}
