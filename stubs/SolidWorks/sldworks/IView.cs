// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        dynamic GetFirstDisplayDimension5();
        dynamic GetFirstNote();
        dynamic GetFirstSFSymbol();
        TableAnnotation GetFirstTableAnnotation();
        string GetName2();
        dynamic GetNextView();
        int GetNoteCount();
        dynamic GetNotes();
        object GetOutline();
        dynamic GetSketch();
        int GetTableAnnotationCount();
        dynamic GetTableAnnotations();
        string Name { get; set; }
        dynamic Position { get; set; }
        string ReferencedConfiguration { get; set; }
        ModelDoc2 ReferencedDocument { get; }
        double ScaleDecimal { get; set; }
        int Type { get; }
    }
}
