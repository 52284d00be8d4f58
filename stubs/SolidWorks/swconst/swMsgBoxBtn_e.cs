// Stand-in for the SolidWorks API enumeration swMsgBoxBtn_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swMsgBoxBtn_e
    {
        swMbAbortRetryIgnore = 1,
        swMbOk = 2,
        swMbOkCancel = 3,
        swMbRetryCancel = 4,
        swMbYesNo = 5,
        swMbYesNoCancel = 6,
    }
}
