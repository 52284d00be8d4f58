// Stand-in for the SolidWorks API enumeration swSaveAsOptions_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSaveAsOptions_e
    {
        swSaveAsOptions_Silent = 1,
        swSaveAsOptions_Copy = 2,
        swSaveAsOptions_AvoidRebuildOnSave = 256,
    }
}
