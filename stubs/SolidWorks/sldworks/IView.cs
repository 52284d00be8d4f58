// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        object GetBaseView();
        object GetDisplayDimensions();
        object GetFirstAnnotation();
        object GetFirstAnnotation3();
        object GetFirstDisplayDimension5();
        object GetFirstNote();
        TableAnnotation GetFirstTableAnnotation();
        string GetName2();
        object GetNextView();
        int GetNoteCount();
        object GetNotes();
        object GetOutline();
        object GetPolylines(short Options = 0);
        object GetSketch();
        object ModelToViewTransform { get; }
        string Name { get; set; }
        object Position { get; set; }
        ModelDoc2 ReferencedDocument { get; }
        double ScaleDecimal { get; set; }
        int Type { get; }
    }
}
