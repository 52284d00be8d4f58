// Stand-in for the SolidWorks API interface PropertyManagerPageLabel (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageLabel : IPropertyManagerPageLabel, IPropertyManagerPageControl
    {
    }
}
