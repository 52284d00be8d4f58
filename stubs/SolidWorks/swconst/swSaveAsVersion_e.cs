// Stand-in for the SolidWorks API enumeration swSaveAsVersion_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swSaveAsVersion_e
    {
        swSaveAsCurrentVersion = 0,
        swSaveAsFormatProE = 2,
    }
}
