// Stand-in for the SolidWorks API interface IExportPdfData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IExportPdfData
    {
        bool ExportAs3D { get; set; }
        bool SetSheets(int Which, object Sheets);
    }
}
