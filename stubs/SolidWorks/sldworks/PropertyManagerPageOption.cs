// Stand-in for the SolidWorks API interface PropertyManagerPageOption (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageOption : IPropertyManagerPageOption, IPropertyManagerPageControl
    {
    }
}
