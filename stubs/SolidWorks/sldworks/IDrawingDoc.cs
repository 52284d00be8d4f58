// Stand-in for the SolidWorks API interface IDrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingDoc
    {
        bool ActivateSheet(string Name);
        dynamic FeatureByName(string Name);
        object GetCurrentSheet();
        object GetFirstView();
        int GetSheetCount();
        object GetSheetNames();
        object GetViews();
        TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        Sheet Sheet(string Name);
        void SheetNext();
        void SheetPrevious();
    }
}
