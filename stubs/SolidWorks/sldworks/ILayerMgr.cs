// Stand-in for the SolidWorks API interface ILayerMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ILayerMgr
    {
    }
}
