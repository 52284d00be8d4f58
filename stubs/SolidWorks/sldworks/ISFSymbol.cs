// Stand-in for the SolidWorks API interface ISFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISFSymbol
    {
        dynamic GetNext();
        string GetText(int Index);
        int GetTextCount();
        bool SetText(int Index, string Text);
    }
}
