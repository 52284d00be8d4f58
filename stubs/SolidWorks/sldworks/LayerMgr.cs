// Stand-in for the SolidWorks API interface LayerMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface LayerMgr : ILayerMgr
    {
    }
}
