// Stand-in for the SolidWorks API enumeration swExportDataSheetsToExport_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swExportDataSheetsToExport_e
    {
        swExportData_ExportAllSheets = 1,
        swExportData_ExportCurrentSheet = 2,
        swExportData_ExportSpecifiedSheets = 3,
    }
}
