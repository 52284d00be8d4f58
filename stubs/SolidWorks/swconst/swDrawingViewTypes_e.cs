// Stand-in for the SolidWorks API enumeration swDrawingViewTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDrawingViewTypes_e
    {
        swDrawingSheet = 1,
        swDrawingSectionView = 2,
        swDrawingDetailView = 3,
        swDrawingProjectedView = 4,
        swDrawingAuxiliaryView = 5,
        swDrawingStandardView = 6,
        swDrawingNamedView = 7,
        swDrawingRelativeView = 8,
    }
}
