// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only some of the SolidWorks IView members; GetVisibleComponents, for one, is
    /// absent, so code that uses it will not compile against this stub.
    /// </summary>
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
        object GetFirstAnnotation();
        int GetDisplayMode2();
        object GetFirstAnnotation3();
        dynamic GetFirstDisplayDimension5();
        dynamic GetFirstNote();
        dynamic GetFirstSFSymbol();
        TableAnnotation GetFirstTableAnnotation();
        int GetGTolCount();
        object GetGTols();
        string GetName2();
        dynamic GetNextView();
        int GetNoteCount();
        dynamic GetNotes();
        string GetOrientationName();
        object GetOutline();
        object GetPolylines(short Options = 0);
        int GetSFSymbolCount();
        object GetSFSymbols();
        Sketch GetSketch();
        int GetTableAnnotationCount();
        dynamic GetTableAnnotations();
        string GetUniqueName();
        int GetWeldSymbolCount();
        object GetWeldSymbols();
        BomTableAnnotation InsertBomTable4(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList);
        BomTableAnnotation InsertBomTable5(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows);
        BomTableAnnotation InsertBomTable6(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows, bool DisplayAsOneItem);
        bool IsBroken();
        object ModelToViewTransform { get; }
        string Name { get; set; }
        dynamic Position { get; set; }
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
