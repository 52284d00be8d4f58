// Stand-in for the SolidWorks API interface IView (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IView
    {
        object GetBaseView();
        object GetFirstDisplayDimension5();
        object GetFirstNote();
        TableAnnotation GetFirstTableAnnotation();
        string GetName2();
        object GetNextView();
        object GetOutline();
        string ReferencedConfiguration { get; }
        ModelDoc2 ReferencedDocument { get; }
        int Type { get; }
    }
}
