// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        double Angle { get; set; }
        object GetAnnotations();
        object GetBaseView();
        int GetBreakLineCount2(out int Number);
        object GetBreakLines();
        int GetDatumTagCount();
        object GetDatumTags();
        int GetDatumTargetSymCount();
        object GetDatumTargetSyms();
        int GetDependentViewCount(bool TopLevelOnly, int ViewType);
        object GetDependentViews(bool TopLevelOnly, int ViewType);
        object GetDimensionIds3();
        int GetDisplayDimensionCount();
        object GetDisplayDimensions();
        int GetDisplayMode2();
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
        BomTableAnnotation InsertBomTable4(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList);
        BomTableAnnotation InsertBomTable5(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows);
        BomTableAnnotation InsertBomTable6(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows, bool DisplayAsOneItem);
        bool IsBroken();
        string Name { get; set; }
        object Position { get; set; }
        string ReferencedConfiguration { get; set; }
        ModelDoc2 ReferencedDocument { get; }
        DrawingComponent RootDrawingComponent { get; }
        double ScaleDecimal { get; set; }
        object ScaleRatio { get; set; }
        bool SetDisplayMode3(bool UseParent, int Mode, bool Facetted, bool Edges);
        bool SetDisplayMode4(bool UseParent, int Mode, bool Facetted, bool Edges, bool UseDefault);
        bool SetName2(string NewName);
        int Type { get; }
        int UseSheetScale { get; set; }
    }
}
