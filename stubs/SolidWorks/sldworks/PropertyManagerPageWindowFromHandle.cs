// Stand-in for the SolidWorks API interface PropertyManagerPageWindowFromHandle (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageWindowFromHandle : IPropertyManagerPageWindowFromHandle, IPropertyManagerPageControl
    {
    }
}
