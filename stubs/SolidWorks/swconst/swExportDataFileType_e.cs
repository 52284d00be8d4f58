// Stand-in for the SolidWorks API enumeration swExportDataFileType_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swExportDataFileType_e
    {
        swExportPdfData = 1,
    }
}
