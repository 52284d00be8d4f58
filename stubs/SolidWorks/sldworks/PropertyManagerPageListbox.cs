// Stand-in for the SolidWorks API interface PropertyManagerPageListbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageListbox : IPropertyManagerPageListbox, IPropertyManagerPageControl
    {
    }
}
