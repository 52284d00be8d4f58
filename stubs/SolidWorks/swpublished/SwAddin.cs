// Stand-in for the SolidWorks add-in interface SwAddin (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.swpublished
{
    public interface SwAddin : ISwAddin
    {
    }
}
