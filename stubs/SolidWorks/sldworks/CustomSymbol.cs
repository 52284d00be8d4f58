// Stand-in for the SolidWorks API interface CustomSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface CustomSymbol : ICustomSymbol
    {
    }
}
