// Stand-in for the SolidWorks ExportPdfData: which sheets a PDF export writes.
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwExportPdfData : ExportPdfData
    {
        /// <summary>swExportDataSheetsToExport_e: 1 all sheets, 2 the current sheet, 3 the given ones.</summary>
        public int Which { get; private set; } = 1;

        public object Sheets { get; private set; }

        public bool SetSheets(int Which, object Sheets)
        {
            this.Which = Which;
            this.Sheets = Sheets;
            return true;
        }
    }
}
