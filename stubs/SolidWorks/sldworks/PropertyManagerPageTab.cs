// Stand-in for the SolidWorks API interface PropertyManagerPageTab (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPageTab : IPropertyManagerPageTab
    {
    }
}
