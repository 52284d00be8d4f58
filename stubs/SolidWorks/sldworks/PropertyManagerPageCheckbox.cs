// Stand-in for the SolidWorks API interface PropertyManagerPageCheckbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageCheckbox : IPropertyManagerPageCheckbox, IPropertyManagerPageControl
    {
    }
}
