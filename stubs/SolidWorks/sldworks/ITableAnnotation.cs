// Stand-in for the SolidWorks API interface ITableAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ITableAnnotation
    {
        bool Anchored { get; set; }
        int AnchorType { get; set; }
        int BorderLineWeight { get; set; }
        int ColumnCount { get; }
        string DisplayedText(int Row, int Column);
        GeneralTableFeature GeneralTableFeature { get; }
        string get_DisplayedText(int Row, int Column);
        Annotation GetAnnotation();
        string GetColumnTitle(int Index);
        int GetColumnType(int Index);
        int GetHeaderCount();
        int GetHeaderStyle();
        TableAnnotation GetNext();
        bool GetSplitInformation(ref int Index, ref int Count, ref int RangeStart, ref int RangeEnd);
        int GridLineWeight { get; set; }
        bool InsertRow(int Where, int Index);
        int RowCount { get; }
        IndexedProperty<bool> RowHidden { get; }
        void set_Text2(int Row, int Column, bool Shared, string Text);
        IndexedProperty<string> Text { get; }
        IndexedProperty3<string> Text2 { get; }
        string this[int Row, int Column] { get; set; }
        int TotalRowCount { get; }
        int Type { get; }
    }
}
