// Stand-in for the SolidWorks API enumeration swDrawingViewTypes_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swDrawingViewTypes_e
    {
    }
}
