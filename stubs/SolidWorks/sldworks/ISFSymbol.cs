// Stand-in for the SolidWorks API interface ISFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISFSymbol
    {
        double GetAngle();
        Annotation GetAnnotation();
        int GetDirectionOfLay();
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
        double ProfileAngle { get; set; }
        int ProfileDirection { get; set; }
        bool SetSymbol(int Symbol, int SurfaceTexture, bool AllAround);
        bool SetText(int WhichText, string Text);
    }
}
