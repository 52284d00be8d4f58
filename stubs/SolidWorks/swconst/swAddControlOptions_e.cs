// Stand-in for the SolidWorks API enumeration swAddControlOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swAddControlOptions_e
    {
        swControlOptions_Visible = 1,
        swControlOptions_Enabled = 2,
        swControlOptions_SmallGapAbove = 4,
    }
}
