// Stand-in for the SolidWorks API interface INote (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface INote
    {
        Annotation GetAnnotation();
        string GetName();
        object GetNext();
        string GetText();
        string GetTextAtIndex(int Index);
        int GetTextCount();
        bool PropertyLinkedText { get; set; }
        bool SetName(string NameIn);
        bool SetText(string TextIn);
    }
}
