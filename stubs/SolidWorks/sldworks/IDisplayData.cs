// Stand-in for the SolidWorks API interface IDisplayData (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IDisplayData
    {
        object GetLineAtIndex3(int Index);
        int GetLineCount();
    }
}
