// Stand-in for the SolidWorks API enumeration swGroupBoxOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swGroupBoxOptions_e
    {
        swGroupBoxOptions_Checkbox = 1,
        swGroupBoxOptions_Checked = 2,
        swGroupBoxOptions_Visible = 4,
        swGroupBoxOptions_Expanded = 8,
    }
}
