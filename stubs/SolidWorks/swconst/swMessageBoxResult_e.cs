// Stand-in for the SolidWorks API enumeration swMessageBoxResult_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swMessageBoxResult_e
    {
        swMbHitAbort = 1,
        swMbHitIgnore = 2,
        swMbHitNo = 3,
        swMbHitOk = 4,
        swMbHitRetry = 5,
        swMbHitYes = 6,
        swMbHitCancel = 7,
    }
}
