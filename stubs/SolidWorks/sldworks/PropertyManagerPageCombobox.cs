// Stand-in for the SolidWorks API interface PropertyManagerPageCombobox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageCombobox : IPropertyManagerPageCombobox, IPropertyManagerPageControl
    {
    }
}
