// Stand-in for the SolidWorks add-in interface PropertyManagerPage2Handler8 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    public interface PropertyManagerPage2Handler8 : IPropertyManagerPage2Handler8
    {
    }
}
