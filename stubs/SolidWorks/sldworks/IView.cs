// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        object GetBaseView();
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
        string Name { get; set; }
        string ReferencedConfiguration { get; }
        ModelDoc2 ReferencedDocument { get; }
        DrawingComponent RootDrawingComponent { get; }
        int Type { get; }
    }
}
