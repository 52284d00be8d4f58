// Stand-in for the SolidWorks API enumeration swExportDataSheetsToExport_e (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swconst
{
    public enum swExportDataSheetsToExport_e
    {
        swExportData_ExportCurrentSheet = 1,
        swExportData_ExportAllSheets = 2,
        swExportData_ExportSpecifiedSheets = 3,
    }
}
