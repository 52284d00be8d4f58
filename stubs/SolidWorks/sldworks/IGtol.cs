// Stand-in for the SolidWorks API interface IGtol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IGtol
    {
        double Angle { get; }
        object GetAnnotation();
        int GetLeaderCount();
        object GetLeaderInfo();
        object GetLineAtIndex(int Index);
        int GetLineCount();
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
    }
}
