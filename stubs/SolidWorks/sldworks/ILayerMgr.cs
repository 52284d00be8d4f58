// Stand-in for the SolidWorks API interface ILayerMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ILayerMgr
    {
        int AddLayer(string Name, string Desc, int Color, int Style, int Width);
        string GetCurrentLayer();
        object GetLayer(string Name);
        object GetLayerList();
        bool SetCurrentLayer(string Name);
    }
}
