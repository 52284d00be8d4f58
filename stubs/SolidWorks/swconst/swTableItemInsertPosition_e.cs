// Stand-in for the SolidWorks API enumeration swTableItemInsertPosition_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swTableItemInsertPosition_e
    {
        swTableItemInsertPosition_First = 1,
        swTableItemInsertPosition_Last = 2,
        swTableItemInsertPosition_Before = 3,
        swTableItemInsertPosition_After = 4,
    }
}
