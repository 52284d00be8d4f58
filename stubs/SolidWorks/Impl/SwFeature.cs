// Stand-in for a SolidWorks Feature; here the feature of a general table (name, selection,
// deletion). A table's feature is not part of the stand-in's feature tree and keeps no history
// or custom properties.
using SolidWorks.Interop.Impl.Data;

namespace SolidWorks.Interop.Impl
{
    public class SwFeature : SwPlainFeature
    {
        private readonly ViewData view;
        private readonly TableData table;

        public SwFeature(SwDocument document, ViewData view, TableData table) : base(document)
        {
            this.view = view;
            this.table = table;
        }

        internal bool Delete()
        {
            bool removed = view.Tables.Remove(table);
            document.Dirty |= removed;
            return removed;
        }

        public override dynamic GetSpecificFeature2() => new SwGeneralTableFeature(document, view, table);

        public override string GetTypeName2() => "GeneralTableFeature";

        public override string Name
        {
            get { return table.Name; }
            set { table.Name = value; document.Dirty = true; }
        }
    }
}
