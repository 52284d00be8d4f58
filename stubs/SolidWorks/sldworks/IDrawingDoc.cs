// Stand-in for the SolidWorks API interface IDrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingDoc
    {
        bool ActivateSheet(string Name);
        bool ActivateView(string ViewName);
        object ActiveDrawingView { get; }
        bool BreakView();
        void ClearSelection2(bool All = false);
        dynamic FeatureByName(string Name);
        object GetCurrentSheet();
        object GetFirstView();
        int GetSheetCount();
        object GetSheetNames();
        object GetViews();
        TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        object LayerManager { get; }
        bool SetCurrentLayer(string LayerName);
        Sheet Sheet(string Name);
        void SheetNext();
        void SheetPrevious();
        bool UnBreakView();
    }
}
