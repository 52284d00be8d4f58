// Stand-in for the SolidWorks API interface IPropertyManagerPageSelectionbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageSelectionbox
    {
    }
}
