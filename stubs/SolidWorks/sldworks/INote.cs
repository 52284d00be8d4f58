// Stand-in for the SolidWorks API interface INote (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface INote
    {
        Annotation GetAnnotation();
        object GetExtent();
        string GetName();
        object GetNext();
        string GetText();
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        double GetTextLineSpacingAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
        bool PropertyLinkedText { get; set; }
        bool SetName(string NameIn);
        bool SetText(string Text);
        string TagName { get; set; }
    }
}
