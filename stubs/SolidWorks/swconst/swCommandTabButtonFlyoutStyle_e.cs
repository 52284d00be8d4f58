// Stand-in for the SolidWorks API enumeration swCommandTabButtonFlyoutStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCommandTabButtonFlyoutStyle_e
    {
        swCommandTabButton_NoFlyout = 0,
        swCommandTabButton_ActionFlyout = 16,
    }
}
