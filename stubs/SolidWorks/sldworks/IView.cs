// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        object GetAnnotations();
        object GetBaseView();
        int GetDependentViewCount(bool TopLevelOnly, int ViewType);
        object GetDependentViews(bool TopLevelOnly, int ViewType);
        int GetDisplayMode2();
        object GetFirstAnnotation3();
        object GetFirstDisplayDimension5();
        object GetFirstNote();
        TableAnnotation GetFirstTableAnnotation();
        string GetName2();
        object GetNextView();
        object GetOutline();
        int GetSFSymbolCount();
        object GetSFSymbols();
        Sketch GetSketch();
        BomTableAnnotation InsertBomTable4(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList);
        BomTableAnnotation InsertBomTable5(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows);
        BomTableAnnotation InsertBomTable6(bool UseAnchorPoint, double X, double Y, int AnchorType, int BomType, string Configuration, string TableTemplate, bool Hidden, int IndentedNumberingType, bool DetailedCutList, bool DissolvePartLevelRows, bool DisplayAsOneItem);
        string Name { get; set; }
        object Position { get; set; }
        string ReferencedConfiguration { get; }
        ModelDoc2 ReferencedDocument { get; }
        DrawingComponent RootDrawingComponent { get; }
        object ScaleRatio { get; set; }
        bool SetDisplayMode3(bool UseParent, int Mode, bool Facetted, bool Edges);
        bool SetDisplayMode4(bool UseParent, int Mode, bool Facetted, bool Edges, bool UseDefault);
        bool SetName2(string NewName);
        int Type { get; }
        int UseSheetScale { get; set; }
    }
}
