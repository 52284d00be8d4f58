// Stand-in for the SolidWorks API interface PropertyManagerPageGroup (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageGroup : IPropertyManagerPageGroup
    {
    }
}
