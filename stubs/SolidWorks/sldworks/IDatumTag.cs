// Stand-in for the SolidWorks API interface IDatumTag (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDatumTag
    {
        object GetAnnotation();
        string GetLabel();
        object GetLineAtIndex(int Index);
        int GetLineCount();
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
    }
}
