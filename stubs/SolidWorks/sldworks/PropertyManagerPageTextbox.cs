// Stand-in for the SolidWorks API interface PropertyManagerPageTextbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageTextbox : IPropertyManagerPageTextbox, IPropertyManagerPageControl
    {
    }
}
