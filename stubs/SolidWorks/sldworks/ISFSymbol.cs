// Stand-in for the SolidWorks API interface ISFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISFSymbol
    {
        double GetAngle();
        object GetAnnotation();
        object GetLineAtIndex(int Index);
        int GetLineCount();
        int GetSymbol();
        bool GetSymbolAllAround();
        int GetSymbolSurfaceTexture();
        string GetText(int WhichText);
        string GetTextAtIndex(int Index);
        int GetTextCount();
        double GetTextHeightAtIndex(int Index);
        object GetTextPositionAtIndex(int Index);
    }
}
