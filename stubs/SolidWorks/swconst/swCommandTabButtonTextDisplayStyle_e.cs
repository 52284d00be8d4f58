// Stand-in for the SolidWorks API enumeration swCommandTabButtonTextDisplayStyle_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swCommandTabButtonTextDisplayStyle_e
    {
        swCommandTabButton_NoText = 0,
        swCommandTabButton_TextHorizontal = 1,
        swCommandTabButton_TextBelow = 2,
    }
}
