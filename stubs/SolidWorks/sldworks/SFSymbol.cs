// Stand-in for the SolidWorks API interface SFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SFSymbol : ISFSymbol
    {
    }
}
