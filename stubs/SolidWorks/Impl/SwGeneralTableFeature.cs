// Stand-in for the SolidWorks GeneralTableFeature behind a general table.
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Holds a document, view and table; GetFeature wraps them in a new SwFeature on each call,
    /// whose name edits and deletion change that table.
    /// </summary>
    public class SwGeneralTableFeature : GeneralTableFeature
    {
        private readonly SwDocument document;
        private readonly ViewData view;
        private readonly TableData table;

        public SwGeneralTableFeature(SwDocument document, ViewData view, TableData table)
        {
            this.document = document;
            this.view = view;
            this.table = table;
        }

        public Feature GetFeature() => new SwFeature(document, view, table);
    }
}
