// Stand-in for the SolidWorks API interface PropertyManagerPageBitmap (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageBitmap : IPropertyManagerPageBitmap, IPropertyManagerPageControl
    {
    }
}
