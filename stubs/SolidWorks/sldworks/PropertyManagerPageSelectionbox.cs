// Stand-in for the SolidWorks API interface PropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageSelectionbox : IPropertyManagerPageSelectionbox, IPropertyManagerPageControl
    {
        new short Height { get; set; }
    }
}
