// Stand-in for the SolidWorks ModelDocExtension of a document.
using System.IO;
using System.Linq;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    public class SwModelDocExtension : ModelDocExtension
    {
        private readonly SwDocument document;

        public SwModelDocExtension(SwDocument document)
        {
            this.document = document;
        }

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        /// <summary>Saves a copy: a document extension writes the document, any other format the
        /// stand-in's export text (drawings: the sheets of the PDF export data, else for DXF/DWG
        /// all sheets unless preference 253 is 0, else the active sheet).</summary>
        public bool SaveAs(string Name, int Version, int Options, object ExportData, ref int Errors, ref int Warnings)
        {
            Warnings = 0;
            string extension = Path.GetExtension(Name).ToLowerInvariant();
            if (extension == ".sldprt" || extension == ".sldasm" || extension == ".slddrw")
            {
                document.SaveTo(Name.Replace('\\', Path.DirectorySeparatorChar));
                Errors = 0;
                return true;
            }
            string detail = "";
            if (document.GetType() == 3)
            {
                var pdf = ExportData as SwExportPdfData;
                bool all = pdf != null ? pdf.Which == 2 : (extension == ".dxf" || extension == ".dwg") && document.Application.GetUserPreferenceIntegerValue(253) != 0;
                var sheets = pdf != null && pdf.Which == 3 ? pdf.SheetNames : all ? document.Data.Sheets.Select(s => s.Name).ToList() : new[] { document.Data.ActiveSheet }.ToList();
                detail = "sheets: " + string.Join(", ", sheets);
            }
            return document.WriteExport(Name, detail, ref Errors);
        }
    }
}
