// Stand-in for the SolidWorks API interface IWeldSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IWeldSymbol
    {
        object GetAnnotation();
        int GetContour(bool Top);
        int GetFieldWeld();
        object GetLeaderAtIndex(int Index);
        int GetLeaderCount();
        object GetLineAtIndex(int Index);
        int GetLineCount();
        bool GetPeripheral();
        string GetProcess();
        bool GetProcessReference();
        bool GetStagger();
        int GetSymmetric();
        string GetText(int WhichText);
        double GetTextAngleAtIndex(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
        bool HasExtraLeader();
    }
}
