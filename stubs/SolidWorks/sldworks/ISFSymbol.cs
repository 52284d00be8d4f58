// Stand-in for the SolidWorks API interface ISFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISFSymbol
    {
    }
}
