// Stand-in for a SolidWorks general TableAnnotation: rows of text cells with hidden flags,
// header, line weights and position, kept in the document.
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    public class SwTableAnnotation : TableAnnotation
    {
        private readonly SwDocument document;
        private readonly ViewData view;

        public SwTableAnnotation(SwDocument document, ViewData view, TableData data)
        {
            this.document = document;
            this.view = view;
            Data = data;
        }

        public bool Anchored { get { return Data.Anchored; } set { Data.Anchored = value; Changed(); } }

        public int AnchorType { get { return Data.AnchorType; } set { Data.AnchorType = value; Changed(); } }

        public int BorderLineWeight { get { return Data.BorderLineWeight; } set { Data.BorderLineWeight = value; Changed(); } }

        public int ColumnCount => Data.Rows.Count == 0 ? 0 : Data.Rows.Max(r => r.Cells.Count);

        public TableData Data { get; }

        public GeneralTableFeature GeneralTableFeature => new SwGeneralTableFeature(document, view, Data);

        public int GridLineWeight { get { return Data.GridLineWeight; } set { Data.GridLineWeight = value; Changed(); } }

        public IndexedProperty<bool> RowHidden => new IndexedProperty<bool>((row, unused) => Data.Rows[row].Hidden, (row, unused, value) => { Data.Rows[row].Hidden = value; Changed(); });

        /// <summary>Rows shown (hidden rows left out).</summary>
        public int RowCount => Data.Rows.Count(r => !r.Hidden);

        public IndexedProperty<string> Text => new IndexedProperty<string>(GetCell, SetCell);

        public IndexedProperty3<string> Text2 => new IndexedProperty3<string>((row, column, useText) => GetCell(row, column), (row, column, useText, value) => SetCell(row, column, value));

        public int TotalRowCount => Data.Rows.Count;

        private void Changed() => document.Dirty = true;

        public Annotation GetAnnotation() => new SwAnnotation(new[] { Data.X, Data.Y, 0.0 });

        private string GetCell(int row, int column)
        {
            List<string> cells = Data.Rows[row].Cells;
            return column < cells.Count ? cells[column] : "";
        }

        public int GetHeaderCount() => Data.HeaderStyle == (int)swTableHeaderPosition_e.swTableHeader_None ? 0 : Data.HeaderCount;

        public int GetHeaderStyle() => Data.HeaderStyle;

        public TableAnnotation GetNext()
        {
            int index = view.Tables.IndexOf(Data) + 1;
            return index < view.Tables.Count ? new SwTableAnnotation(document, view, view.Tables[index]) : null;
        }

        public bool InsertRow(int Where, int Index)
        {
            var row = new TableRowData { Cells = Enumerable.Repeat("", ColumnCount).ToList() };
            switch ((swTableItemInsertPosition_e)Where)
            {
                case swTableItemInsertPosition_e.swTableItemInsertPosition_First: Data.Rows.Insert(0, row); break;
                case swTableItemInsertPosition_e.swTableItemInsertPosition_Before: Data.Rows.Insert(Index, row); break;
                case swTableItemInsertPosition_e.swTableItemInsertPosition_After: Data.Rows.Insert(Index + 1, row); break;
                default: Data.Rows.Add(row); break;
            }
            Changed();
            return true;
        }

        private void SetCell(int row, int column, string value)
        {
            List<string> cells = Data.Rows[row].Cells;
            while (cells.Count <= column)
                cells.Add("");
            cells[column] = value;
            Changed();
        }

        public string DisplayedText(int Row, int Column) => GetCell(Row, Column);
        public string this[int Row, int Column] => GetCell(Row, Column);
        public int GetColumnType(int Index) { throw new System.NotImplementedException(); }
        public int Type { get; set; }
    }
}
