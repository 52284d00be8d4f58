// Stand-in for the SolidWorks API interface IExportPdfData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IExportPdfData
    {
        bool SetSheets(int Which, object Sheets);
    }
}
