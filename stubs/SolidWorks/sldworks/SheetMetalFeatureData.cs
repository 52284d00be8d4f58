// Stand-in for the SolidWorks API interface SheetMetalFeatureData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SheetMetalFeatureData
    {
        double Thickness { get; }
    }
}
