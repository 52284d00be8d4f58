// Stand-in for the SolidWorks API interface PropertyManagerPage2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface PropertyManagerPage2 : IPropertyManagerPage2
    {
    }
}
