// Stand-in for the SolidWorks ModelDocExtension of a document.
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

        /// <summary>Writes the document under Name; with swSaveAsOptions_Copy (2) the document keeps
        /// its own path, else it is saved as (its path becomes Name).</summary>
        public bool SaveAs(string Name, int Version, int Options, object ExportData, ref int Errors, ref int Warnings)
        {
            Errors = 0;
            Warnings = 0;
            if ((Options & 2) != 0)
                document.SaveTo(Name);
            else
                document.SaveAs3(Name, Version, Options);
            return true;
        }
    }
}
