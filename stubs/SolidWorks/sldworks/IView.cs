// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        object GetFirstDisplayDimension5();
        object GetFirstNote();
        TableAnnotation GetFirstTableAnnotation();
        string GetName2();
        object GetNextView();
        object GetOutline();
        ModelDoc2 ReferencedDocument { get; }
        DrawingComponent RootDrawingComponent { get; }
    }
}
