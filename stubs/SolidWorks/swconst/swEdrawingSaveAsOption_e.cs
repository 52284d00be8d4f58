// Stand-in for the SolidWorks API enumeration swEdrawingSaveAsOption_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swEdrawingSaveAsOption_e
    {
        swEdrawingSaveAll = 0,
        swEdrawingSaveActive = 1,
        swEdrawingSaveSelected = 2,
    }
}
