// Stand-in for the SolidWorks API interface IDrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingDoc
    {
        bool ActivateSheet(string Name);
        dynamic ActiveDrawingView { get; }
        void EditSheet();
        void EditTemplate();
        bool ForceRebuild();
        dynamic GetCurrentSheet();
        object GetFirstView();
        int GetSheetCount();
        object GetSheetNames();
        TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        bool PasteSheet(int InsertOption, int RenameOption);
        void SheetNext();
        void SheetPrevious();
    }
}
