// Stand-in for the SolidWorks API interface PropertyManagerPageControl (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageControl : IPropertyManagerPageControl
    {
    }
}
