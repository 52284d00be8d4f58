// Stand-in for the SolidWorks API enumeration swCommandItemState_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCommandItemState_e
    {
        swMenuItemState_Disabled = 0,
        swMenuItemState_Enabled = 1,
        swMenuItemState_Checked = 3,
    }
}
