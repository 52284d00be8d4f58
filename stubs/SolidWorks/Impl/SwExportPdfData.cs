// Stand-in for the SolidWorks ExportPdfData: the sheets a drawing's PDF export holds.
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwExportPdfData : ExportPdfData
    {
        public bool ExportAs3D { get; set; }

        /// <summary>Names of the sheets given with swExportData_ExportSpecifiedSheets.</summary>
        public List<string> SheetNames { get; } = new List<string>();

        /// <summary>swExportDataSheetsToExport_e: 1 current sheet, 2 all sheets, 3 the given sheets.</summary>
        public int Which { get; private set; } = 2;

        public bool SetSheets(int Which, object Sheets)
        {
            this.Which = Which;
            SheetNames.Clear();
            foreach (object sheet in (Sheets as object[]) ?? new object[0])
            {
                object wrapped = sheet is DispatchWrapper wrapper ? wrapper.WrappedObject : sheet;
                if (wrapped is Sheet named)
                    SheetNames.Add(named.GetName());
            }
            return true;
        }
    }
}
