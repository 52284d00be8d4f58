// Stand-in for the SolidWorks API interface INote (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface INote
    {
        Annotation GetAnnotation();
        dynamic GetAttachPos();
        dynamic GetExtent();
        string GetName();
        dynamic GetNext();
        string GetText();
        bool IsAttached();
        string PropertyLinkedText { get; set; }
        bool SetName(string NameIn);
        string TagName { get; set; }
    }
}
