// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        double Angle { get; set; }
        object GetBaseView();
        int GetBreakLineCount2(out int Number);
        object GetBreakLines();
        int GetDatumTagCount();
        object GetDatumTags();
        int GetDatumTargetSymCount();
        object GetDatumTargetSyms();
        object GetDimensionIds3();
        int GetDisplayDimensionCount();
        object GetDisplayDimensions();
        object GetFirstAnnotation3();
        object GetFirstDisplayDimension5();
        object GetFirstNote();
        TableAnnotation GetFirstTableAnnotation();
        int GetGTolCount();
        object GetGTols();
        string GetName2();
        object GetNextView();
        object GetNotes();
        string GetOrientationName();
        object GetOutline();
        int GetSFSymbolCount();
        object GetSFSymbols();
        Sketch GetSketch();
        object GetTableAnnotations();
        string GetUniqueName();
        int GetWeldSymbolCount();
        object GetWeldSymbols();
        bool IsBroken();
        string Name { get; set; }
        object Position { get; set; }
        string ReferencedConfiguration { get; set; }
        ModelDoc2 ReferencedDocument { get; }
        DrawingComponent RootDrawingComponent { get; }
        double ScaleDecimal { get; set; }
        int Type { get; }
    }
}
