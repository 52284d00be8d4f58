// Stand-in for the SolidWorks API enumeration swExportToDWG_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swExportToDWG_e
    {
        swExportToDWG_ExportSheetMetal = 1,
        swExportToDWG_ExportSelectedFacesOrLoops = 2,
        swExportToDWG_ExportAnnotationViews = 3,
    }
}
