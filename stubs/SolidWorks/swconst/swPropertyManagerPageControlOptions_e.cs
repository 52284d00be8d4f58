// Stand-in for the SolidWorks API enumeration swPropertyManagerPageControlOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swPropertyManagerPageControlOptions_e
    {
        swControlOptions_Visible = 1,
        swControlOptions_Enabled = 2,
    }
}
