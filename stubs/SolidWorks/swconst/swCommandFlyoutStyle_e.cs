// Stand-in for the SolidWorks API enumeration swCommandFlyoutStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCommandFlyoutStyle_e
    {
        swCommandFlyoutStyle_Simple = 0,
        swCommandFlyoutStyle_Favorite = 1,
    }
}
