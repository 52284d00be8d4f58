// Stand-in for the SolidWorks API interface IBreakLine (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IBreakLine
    {
        bool BreakSketchBlocks { get; set; }
    }
}
