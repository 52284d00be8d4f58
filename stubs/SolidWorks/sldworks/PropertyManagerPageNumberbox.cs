// Stand-in for the SolidWorks API interface PropertyManagerPageNumberbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageNumberbox : IPropertyManagerPageNumberbox, IPropertyManagerPageControl
    {
    }
}
