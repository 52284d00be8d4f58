// Stand-in for the SolidWorks API interface PropertyManagerPageBitmapButton (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageBitmapButton : IPropertyManagerPageBitmapButton, IPropertyManagerPageControl
    {
    }
}
