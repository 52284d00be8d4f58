// Stand-in for the SolidWorks API enumeration swCommandItemType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCommandItemType_e
    {
        swMenuItem = 1,
        swToolbarItem = 2,
    }
}
