// Stand-in for the SolidWorks API interface IDrawingDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDrawingDoc
    {
        bool ActivateSheet(string Name);
        bool ActivateView(string ViewName);
        object ActiveDrawingView { get; }
        object AutoBalloon5(AutoBalloonOptions BalloonOptions);
        bool BreakView();
        void ClearSelection2(bool All = false);
        bool Create1stAngleViews2(string ModelName);
        AutoBalloonOptions CreateAutoBalloonOptions();
        View CreateDrawViewFromModelView3(string ModelName, string ViewName, double LocX, double LocY, double LocZ);
        dynamic FeatureByName(string Name);
        void ForceRebuild();
        object GetCurrentSheet();
        object GetFirstView();
        int GetSheetCount();
        object GetSheetNames();
        object GetViews();
        object InsertModelAnnotations3(int Option, int Types, bool AllViews, bool DuplicateDims, bool HiddenFeatureDims, bool UsePlacementInSketch);
        bool InsertModelInPredefinedView(string ModelName);
        TableAnnotation InsertTableAnnotation2(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        object LayerManager { get; }
        bool NewSheet(string Name, int PaperSize, int TemplateIn, double Scale1, double Scale2);
        bool SetCurrentLayer(string LayerName);
        bool SetupSheet5(string Name, int PaperSize, int TemplateIn, double Scale1, double Scale2, bool FirstAngle, string TemplateName, double Width, double Height, string PropertyViewName, bool RemoveModifiedNotes);
        Sheet Sheet(string Name);
        void SheetNext();
        void SheetPrevious();
        bool UnBreakView();
    }
}
