// Stand-in for the SolidWorks API interface Parameter (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface Parameter : IParameter
    {
    }
}
