// Stand-in for the SolidWorks API interface ISFSymbol (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISFSymbol
    {
        Annotation GetAnnotation();
        int GetDirectionOfLay();
        int GetSymbol();
        int GetSymbolSurfaceTexture();
        string GetText(int WhichText);
        double ProfileAngle { get; set; }
        int ProfileDirection { get; set; }
        bool SetSymbol(int Symbol, int SurfaceTexture, bool AllAround);
        bool SetText(int WhichText, string Text);
    }
}
