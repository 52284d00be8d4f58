// Stand-in for the SolidWorks API interface IWeldSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IWeldSymbol
    {
    }
}
