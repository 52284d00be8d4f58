// Stand-in for the SolidWorks API interface WeldSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface WeldSymbol : IWeldSymbol
    {
    }
}
