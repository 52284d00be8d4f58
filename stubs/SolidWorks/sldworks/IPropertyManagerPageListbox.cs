// Stand-in for the SolidWorks API interface IPropertyManagerPageListbox (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IPropertyManagerPageListbox
    {
    }
}
