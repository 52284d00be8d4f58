// Stand-in for the SolidWorks API interface IDatumTargetSym (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDatumTargetSym
    {
        object GetAnnotation();
        string GetDatumReferenceLabel(int Index);
        object GetLineAtIndex(int Index);
        int GetLineCount();
        string GetTargetAreaSize(int Index);
        int GetTargetShape();
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
    }
}
