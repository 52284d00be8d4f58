// Stand-in for the SolidWorks API interface ITableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITableAnnotation
    {
        bool Anchored { get; set; }
        int AnchorType { get; set; }
        int BorderLineWeight { get; set; }
        int ColumnCount { get; }
        IndexedProperty<bool> ColumnHidden { get; }
        string DisplayedText(int Row, int Column);
        GeneralTableFeature GeneralTableFeature { get; }
        string get_DisplayedText(int Row, int Column);
        Annotation GetAnnotation();
        void GetCellRange(ref int TopRow, ref int BottomRow, ref int LeftColumn, ref int RightColumn);
        string GetColumnTitle(int Index);
        int GetColumnType(int Index);
        int GetHeaderCount();
        int GetHeaderStyle();
        TableAnnotation GetNext();
        bool GetSplitInformation(ref int Index, ref int Count, ref int RangeStart, ref int RangeEnd);
        object GetTextFormat();
        int GridLineWeight { get; set; }
        [System.Runtime.CompilerServices.IndexerName("Item")] string this[int Row, int Column] { get; set; }
        bool InsertColumn(int Where, int Index, int Count);
        bool InsertRow(int Where, int Index);
        int RowCount { get; }
        IndexedProperty<bool> RowHidden { get; }
        void set_Text2(int Row, int Column, bool Shared, string Text);
        bool SetCellTextFormat(int Row, int Column, bool UseDoc, object TextFormat);
        bool SetColumnTitle(int Index, string Title);
        bool SetColumnWidth(int Index, double Width, int Options);
        bool SetHeader(int HeaderStyle, int HeaderCount);
        bool SetRowHeight(int Index, double Height, int Options);
        bool SetTextFormat(bool UseDoc, object TextFormat);
        /// <summary>
        /// Read and written through an IndexedProperty indexer, as table.Text[row, col], whereas
        /// the SolidWorks interop assembly gives C# the accessor methods get_Text and set_Text; the
        /// column index here defaults to 0 when omitted.
        /// </summary>
        IndexedProperty<string> Text { get; }
        IndexedProperty3<string> Text2 { get; }
        bool TitleVisible { get; set; }
        int TotalRowCount { get; }
        int Type { get; }
    }
}
