// Stand-in for the SolidWorks API interface IDrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingDoc
    {
        bool ActivateSheet(string Name);
        bool ActivateView(string ViewName);
        object GetCurrentSheet();
        object GetFirstView();
        int GetSheetCount();
        object GetSheetNames();
        object GetViews();
        TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        void SheetNext();
        void SheetPrevious();
    }
}
