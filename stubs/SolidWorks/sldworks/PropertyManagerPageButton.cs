// Stand-in for the SolidWorks API interface PropertyManagerPageButton (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageButton : IPropertyManagerPageButton, IPropertyManagerPageControl
    {
    }
}
