// Stand-in for the SolidWorks API interface ICustomSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ICustomSymbol
    {
        object GetAnnotation();
    }
}
