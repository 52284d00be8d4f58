// Stand-in for the SolidWorks API interface IDisplayData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayData
    {
        object GetArcAtIndex2(int Index);
        object GetLineAtIndex3(int Index);
        string GetTextAtIndex(int Index);
        int GetTextCount();
    }
}
