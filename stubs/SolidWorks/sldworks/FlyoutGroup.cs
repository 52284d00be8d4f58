// Stand-in for the SolidWorks API interface FlyoutGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface FlyoutGroup : IFlyoutGroup
    {
    }
}
