// Stand-in for the SolidWorks API interface SelectionMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface SelectionMgr : ISelectionMgr
    {
    }
}
