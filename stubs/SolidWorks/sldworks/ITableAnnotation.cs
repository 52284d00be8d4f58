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
        Annotation GetAnnotation();
        int GetColumnType(int Index);
        int GetHeaderCount();
        int GetHeaderStyle();
        TableAnnotation GetNext();
        int GridLineWeight { get; set; }
        bool InsertRow(int Where, int Index);
        int RowCount { get; }
        IndexedProperty<bool> RowHidden { get; }
        IndexedProperty<string> Text { get; }
        IndexedProperty3<string> Text2 { get; }
        string this[int Row, int Column] { get; }
        int TotalRowCount { get; }
        int Type { get; }
    }
}
