// Stand-in for the SolidWorks ModelDocExtension of a document.
using System;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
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

        public IndexedPropertyByName<CustomPropertyManager> CustomPropertyManager => new IndexedPropertyByName<CustomPropertyManager>(configuration => new SwCustomPropertyManager(document, configuration));

        public bool DeleteSelection2(int Options) => document.DeleteSelection(false);

        public bool SaveAs(string Name, int Version, int Options, object ExportData, ref int Errors, ref int Warnings) => document.SaveAsFile(Name, ExportData, ref Errors, ref Warnings);

        public bool SaveAs3(string Name, int Version, int Options, object ExportData, object AdvancedSaveAsOptions, ref int Errors, ref int Warnings) => document.SaveAsFile(Name, ExportData, ref Errors, ref Warnings);

        /// <summary>Selects a sheet ("SHEET") by its name; other kinds are not found.</summary>
        public bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption)
        {
            SheetData sheet = document.Data.Sheets.FirstOrDefault(s => s.Name == Name);
            if (sheet == null || !string.Equals(Type, "SHEET", StringComparison.OrdinalIgnoreCase))
                return false;
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!Append)
                selection.Clear();
            selection.Select(new SwSheet(document, sheet), 19, Mark);
            return true;
        }
    }
}
