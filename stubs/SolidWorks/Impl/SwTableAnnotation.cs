// Stand-in for a SolidWorks general TableAnnotation: rows of text cells with hidden flags,
// header, line weights and position, kept in the document.
using System;
using System.Collections.Generic;
using System.Linq;
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Wraps one TableData of a drawing view. Reads go through GetCell, which gives an empty string
    /// past the end of a row. Writes go through SetCell, which pads the row with empty cells. Every
    /// setter marks the document dirty. InsertRow and InsertColumn add empty cells, so the rows
    /// keep matching lengths.
    /// </summary>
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

        /// <summary>The text of a cell (the default property).</summary>
        [System.Runtime.CompilerServices.IndexerName("Item")]
        public string this[int Row, int Column] { get { return Text[Row, Column]; } set { Text[Row, Column] = value; } }

        public bool Anchored { get { return Data.Anchored; } set { Data.Anchored = value; Changed(); } }

        public int AnchorType { get { return Data.AnchorType; } set { Data.AnchorType = value; Changed(); } }

        public int BorderLineWeight { get { return Data.BorderLineWeight; } set { Data.BorderLineWeight = value; Changed(); } }

        public int ColumnCount => Data.Rows.Count == 0 ? 0 : Data.Rows.Max(r => r.Cells.Count);

        public IndexedProperty<bool> ColumnHidden => new IndexedProperty<bool>((column, unused) => Data.HiddenColumns.Contains(column), (column, unused, value) =>
        {
            Data.HiddenColumns.Remove(column);
            if (value)
                Data.HiddenColumns.Add(column);
            Changed();
        });

        public TableData Data { get; }

        public GeneralTableFeature GeneralTableFeature => new SwGeneralTableFeature(document, view, Data);

        /// <summary>
        /// This stub returns the stored cell text unchanged. SolidWorks instead returns the
        /// displayed text, with linked values such as custom property links evaluated.
        /// </summary>
        public string get_DisplayedText(int Row, int Column) => GetCell(Row, Column);

        /// <summary>The column's title: its cell in the first (header) row.</summary>
        public string GetColumnTitle(int Index) => Data.Rows.Count == 0 ? "" : GetCell(0, Index);

        /// <summary>Tables of the stand-in are never split.</summary>
        public bool GetSplitInformation(ref int Index, ref int Count, ref int RangeStart, ref int RangeEnd)
        {
            Index = 0;
            Count = 1;
            RangeStart = 0;
            RangeEnd = Data.Rows.Count - 1;
            return false;
        }

        /// <summary>The cells selected in the table: the whole table.</summary>
        public void GetCellRange(ref int TopRow, ref int BottomRow, ref int LeftColumn, ref int RightColumn)
        {
            TopRow = 0;
            BottomRow = Data.Rows.Count - 1;
            LeftColumn = 0;
            RightColumn = ColumnCount - 1;
        }

        public object GetTextFormat() => new SwTextFormat { CharHeightInPts = (int)System.Math.Round(Data.CharHeight), TypeFaceName = Data.Font };

        public int GridLineWeight { get { return Data.GridLineWeight; } set { Data.GridLineWeight = value; Changed(); } }

        internal bool Delete()
        {
            bool removed = view.Tables.Remove(Data);
            document.Dirty |= removed;
            return removed;
        }

        public override bool Equals(object obj) => obj is SwTableAnnotation other && other.Data == Data;

        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>Selects the table (its annotation's Select2).</summary>
        internal bool Select(bool append, int mark)
        {
            var selection = (SwSelectionMgr)document.SelectionManager;
            if (!append)
                selection.Clear();
            selection.Select(this, (int)swSelectType_e.swSelANNOTATIONTABLE, mark);
            return true;
        }

        public bool InsertColumn(int Where, int Index, int Count)
        {
            foreach (TableRowData row in Data.Rows)
            {
                switch ((swTableItemInsertPosition_e)Where)
                {
                    case swTableItemInsertPosition_e.swTableItemInsertPosition_First: row.Cells.Insert(0, ""); break;
                    case swTableItemInsertPosition_e.swTableItemInsertPosition_Before: row.Cells.Insert(Math.Min(Index, row.Cells.Count), ""); break;
                    case swTableItemInsertPosition_e.swTableItemInsertPosition_After: row.Cells.Insert(Math.Min(Index + 1, row.Cells.Count), ""); break;
                    default: row.Cells.Add(""); break;
                }
            }
            Changed();
            return true;
        }

        public IndexedProperty<bool> RowHidden => new IndexedProperty<bool>((row, unused) => Data.Rows[row].Hidden, (row, unused, value) => { Data.Rows[row].Hidden = value; Changed(); });

        /// <summary>Rows shown (hidden rows left out).</summary>
        public int RowCount => Data.Rows.Count(r => !r.Hidden);

        public void set_Text2(int Row, int Column, bool Shared, string Text) => SetCell(Row, Column, Text);
        /// <summary>The stand-in keeps one text format per table: a cell's format is the table's.</summary>
        public bool SetCellTextFormat(int Row, int Column, bool UseDoc, object TextFormat) => SetTextFormat(UseDoc, TextFormat);

        /// <summary>The title of a column: its cell in the header row (the first row).</summary>
        public bool SetColumnTitle(int Index, string Title)
        {
            if (Data.Rows.Count == 0)
                return false;
            SetCell(0, Index, Title);
            return true;
        }

        /// <summary>
        /// This stub ignores Options and applies the width as given.
        /// </summary>
        public bool SetColumnWidth(int Index, double Width, int Options)
        {
            while (Data.ColumnWidths.Count <= Index)
                Data.ColumnWidths.Add(0);
            Data.ColumnWidths[Index] = Width;
            Changed();
            return true;
        }

        public bool SetHeader(int HeaderStyle, int HeaderCount)
        {
            Data.HeaderStyle = HeaderStyle;
            Data.HeaderCount = HeaderCount;
            Changed();
            return true;
        }

        /// <summary>
        /// This stub ignores Options, and an index past the last row gives false.
        /// </summary>
        public bool SetRowHeight(int Index, double Height, int Options)
        {
            if (Index >= Data.Rows.Count)
                return false;
            Data.Rows[Index].Height = Height;
            Changed();
            return true;
        }

        public bool SetTextFormat(bool UseDoc, object TextFormat)
        {
            var format = (SwTextFormat)TextFormat;
            Data.CharHeight = UseDoc ? 0 : format.CharHeightInPts;
            Data.Font = UseDoc ? null : format.TypeFaceName;
            Changed();
            return true;
        }

        public IndexedProperty<string> Text => new IndexedProperty<string>(GetCell, SetCell);

        public IndexedProperty3<string> Text2 => new IndexedProperty3<string>((row, column, useText) => GetCell(row, column), (row, column, useText, value) => SetCell(row, column, value));

        public bool TitleVisible { get { return Data.TitleVisible; } set { Data.TitleVisible = value; Changed(); } }

        public int TotalRowCount => Data.Rows.Count;

        private void Changed() => document.Dirty = true;

        public Annotation GetAnnotation() => new SwAnnotation(new[] { Data.X, Data.Y, 0.0 }, this);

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
                case swTableItemInsertPosition_e.swTableItemInsertPosition_Before: Data.Rows.Insert(Math.Min(Index, Data.Rows.Count), row); break;
                case swTableItemInsertPosition_e.swTableItemInsertPosition_After: Data.Rows.Insert(Math.Min(Index + 1, Data.Rows.Count), row); break;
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
        /// <summary>
        /// This stub always throws, whereas SolidWorks returns the column's type.
        /// </summary>
        public int GetColumnType(int Index) { throw new System.NotImplementedException(); }
        public int Type { get; set; }
    }
}
