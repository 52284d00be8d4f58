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
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        double GetTextLineSpacingAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
        bool IsAttached();
        string PropertyLinkedText { get; set; }
        bool SetName(string NameIn);
        bool SetText(string Text);
        string TagName { get; set; }
    }
}
