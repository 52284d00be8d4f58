// Stand-in for the SolidWorks add-in interface PropertyManagerPage2Handler9 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    public interface PropertyManagerPage2Handler9 : IPropertyManagerPage2Handler9
    {
    }
}
