// Stand-in for the SolidWorks API enumeration swMessageBoxIcon_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swMessageBoxIcon_e
    {
        swMbWarning = 1,
        swMbInformation = 2,
        swMbQuestion = 3,
        swMbStop = 4,
    }
}
