// Stand-in for the SolidWorks API interface ExportPdfData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ExportPdfData : IExportPdfData
    {
    }
}
