// Stand-in for the SolidWorks API enumeration swMsgBoxIcon_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swMsgBoxIcon_e
    {
        swMbWarning = 1,
        swMbInformation = 2,
        swMbQuestion = 3,
        swMbStop = 4,
    }
}
